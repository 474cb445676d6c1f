' Fills in the captions, input behaviour and toolbar of the customer selection form from global
' configuration and translated strings when PreparaLayout runs. Text comes from CadenaTraducida,
' keyed either by the form's own name or by shared sections such as "Generico" and "Diseño", and
' settings are read from TPV.Net.Parametros and Aplicacion. The steps depend on their order: text
' boxes copy their label's caption into Tag only after the labels have been translated, and
' toolbar images are assigned only when image display is on. At the end, SydeRel permissions, the
' Cloud flag and the economic-data lock can disable or hide controls that were set up earlier in
' the method.
#Region " Imports "


Imports CynoRex.Presentacion
Imports CynoRex.Formularios
Imports CynoRex.AccesoDatos
Imports CynoRex.Negocio
Imports CynoRex.Reporting
Imports CynoRex.TPV.Net.Reporting
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Negocio
Imports CynoRex.TPV.Net.Formularios
Imports Microsoft.SqlServer.Management.Smo
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils

#End Region

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Métodos "

    Private Sub PreparaLayout()

        ' The configured row height replaces the grid's own height only when it is positive, so
        ' zero or a negative value leaves the designer row height in place.
        If TPV.Net.Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            Me.GridView.RowHeight = TPV.Net.Parametros.General.Configuracion.intAltoFilaEnGrids
        End If

        With Me

            ' The form title set here is not the final one, because the assignment from the
            ' "Lista_lblLista" key further down runs later and overwrites Text.
            .Text = CadenaTraducida(.Name, "FormText", False)

            ' Only the points box gets the touch-screen keyboard, and it follows the touch-screen
            ' flag directly, so turning that flag off also turns the keyboard off.
            .txtPuntos.Properties.TouchScreenKeyboard = TPV.Net.Parametros.General.Configuracion.blnPantallaTactil

            ' Every search box, plus the notes, card and points boxes, takes the same global
            ' uppercase setting, so the alphabetic keyboard behaves the same way in all of them.
            txtCodigoDeClienteBusqueda.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtNombreBusqueda.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtNIFBusqueda.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtTelefono1Busqueda.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtNotasFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtTarjeta.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtPuntos.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtAsociadoBusqueda.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa

            ' The postal code caption is needed before the Tag block below, which copies it into
            ' the postal code box.
            lbCPFicha.Text = CadenaTraducida(Me.Name, "CP", False)

            'Campos de busqueda parte superior
            lblCodigoDeClienteBusqueda.Text = CadenaTraducida(Me.Name, "Busqueda_lblCodigoDeClienteBusqueda", False)
            ' Search captions use keys under the form's own name, while the card and points
            ' captions just below use shared "Generico" keys that other forms can also use.
            lblNombreBusqueda.Text = CadenaTraducida(Me.Name, "Busqueda_lblNombreBusqueda", False)
            lblNIFBusqueda.Text = CadenaTraducida(Me.Name, "Busqueda_lblNIFBusqueda", False)
            lblTelefono1Busqueda.Text = CadenaTraducida(Me.Name, "Busqueda_lblTelefono1Busqueda", False)
            lbTarjeta.Text = CadenaTraducida("Generico", "TarjetaFidelizacion", False)
            lbPuntos.Text = CadenaTraducida("Generico", "PuntosAcumulados", False)

            'Campo de asociados
            lbAsociadoBusqueda.Text = Parametros.Especiales.Clientes.strLiteralCodigoAsociadoDireccionesVarias

            'Seccion de la ficha 'General'
            btGenerarTarjeta.Text = CadenaTraducida("Generico", "GenerarTarjeta", False)

            'La lista
            Me.Text = CadenaTraducida(Me.Name, "Lista_lblLista", False)

            'La ficha
            lblCodigoDeClienteFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblCodigoDeClienteFicha", False)
            ' These detail captions must be set before the Tag block, which copies each of them
            ' into the matching text box.
            lblNIFFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblNIFFicha", False)
            lblNombreFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblNombreFicha", False)
            lblRazonSocialFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblRazonSocialFicha", False)
            lblDomicilioFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblDomicilioFicha", False)
            lblPoblacionFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblPoblacionFicha", False)
            lblTelefono1Ficha.Text = CadenaTraducida(Me.Name, "Ficha_lblTelefono1Ficha", False)
            lblTelefono2Ficha.Text = CadenaTraducida(Me.Name, "Ficha_lblTelefono2Ficha", False)
            lblNotasFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblNotasFicha", False)
            lblFaxFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblFaxFicha", False)
            lblPorDescuentoFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblPorDescuentoFicha", False)

            'El iva se saca de la tabla de empresas 'Literal impuestos'
            If TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") IsNot System.DBNull.Value Then
                ' The DBNull test runs first, so this string comparison only ever sees a real
                ' value. When the company's first row holds a non-empty literal such as "VAT",
                ' that text is shown as is, and an empty string or DBNull falls back to the
                ' translated key. Rows(0) requires the company table to have at least one row.
                If TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") <> "" Then
                    lblIVAFicha.Text = TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos")
                Else
                    ' An empty literal gets the same translated fallback as a null one.
                    lblIVAFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblIVAFicha", False)
                End If
            Else
                lblIVAFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblIVAFicha", False)
            End If

            ' Address and contact captions come from the shared "Generico" section rather than
            ' from keys under this form's name.
            lbTipo.Text = CadenaTraducida("Generico", "Tipo", False)
            lbApellidos.Text = CadenaTraducida("Generico", "Apellidos", False)
            lbNumero.Text = CadenaTraducida("Generico", "N", False)
            lbPuerta.Text = CadenaTraducida("Generico", "Puerta", False)
            ' Both email captions reuse one translated word and differ only by a suffix. For
            ' example, a translation of "Email" gives "Email 1" here and "Email 2" on the next
            ' line.
            lbEmail.Text = CadenaTraducida("Generico", "Email", False) + " 1"
            lbEmail2.Text = CadenaTraducida("Generico", "Email", False) + " 2"

            'Los tooltip de mostrar
            txtCodigoDeClienteBusqueda.Tag = lblCodigoDeClienteBusqueda.Text
            ' Each box's Tag receives the caption of its label exactly as it stands at this point,
            ' that is, already translated. If this block were moved above the label assignments,
            ' the Tags would hold the designer text instead.
            txtNombreBusqueda.Tag = lblNombreBusqueda.Text
            txtNIFBusqueda.Tag = lblNIFBusqueda.Text
            txtTelefono1Busqueda.Tag = lblTelefono1Busqueda.Text
            txtTarjeta.Tag = lbTarjeta.Text
            txtAsociadoBusqueda.Tag = lbAsociadoBusqueda.Text
            txtNIFFicha.Tag = lblNIFFicha.Text
            txtNombreFicha.Tag = lblNombreFicha.Text
            txtRazonSocialFicha.Tag = lblRazonSocialFicha.Text
            txtDomicilioFicha.Tag = lblDomicilioFicha.Text
            txtPoblacionFicha.Tag = lblPoblacionFicha.Text
            txtTelefono1Ficha.Tag = lblTelefono1Ficha.Text
            txtTelefono2Ficha.Tag = lblTelefono2Ficha.Text
            txtFaxFicha.Tag = lblFaxFicha.Text
            ' The postal code box takes the caption set earlier from the "CP" key.
            txtCodigoPostalFicha.Tag = lbCPFicha.Text
            txtApellidos.Tag = lbApellidos.Text
            txtNumero.Tag = lbNumero.Text
            txtPuerta.Tag = lbPuerta.Text
            ' The email Tags include the " 1" and " 2" suffixes, because they copy the finished
            ' label text.
            txtEmail1Ficha.Tag = lbEmail.Text
            txtEmail2Ficha.Tag = lbEmail2.Text

            ' Notes gets its Tag here, but the notes box already received its uppercase setting
            ' near the top of the method.
            txtNotasFicha.Tag = lblNotasFicha.Text


            ' The three tax checkbox captions are translated here, and the SydeRel block below may
            ' then hide or move them.
            chkVentasConIVAIncluidoFicha.Text = CadenaTraducida(Me.Name, "Ficha_chkVentasConIVAIncluidoFicha", False)
            chkExentoDeIVAFicha.Text = CadenaTraducida(Me.Name, "Ficha_chkExentoDeIVAFicha", False)
            chkRecargoEnElIVAFicha.Text = CadenaTraducida(Me.Name, "Ficha_chkRecargoEnElIVAFicha", False)

            'Mostrar los decimales del decuento
            txtPorDescuento1Ficha.Properties.Mask.EditMask = "n" & CynoRex.TPV.Net.Parametros.PantallaPrincipal.Grid.intDecimalesDescuento


            ' The discount mask set just above joins "n" with the configured number of decimals,
            ' so 2 gives "n2", a numeric mask with two decimal places. The detail boxes here then
            ' get the same uppercase flag as the search boxes.
            txtCodigoDeClienteFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtNIFFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtNombreFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtRazonSocialFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtDomicilioFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtPoblacionFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtTelefono1Ficha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtTelefono2Ficha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtFaxFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtCodigoPostalFicha.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtApellidos.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtNumero.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa
            txtPuerta.Properties.ActivarMayusculas = Aplicacion.blnMostrarEnMayusculasTecladoAlfa


            'Control del menu
            BtAceptarB.Text = Parametros.Navegacion.strAceptar
            ' The Accept buttons on the different panels all share one navigation string, so
            ' changing that parameter renames all four at once.
            BtAceptarE.Text = Parametros.Navegacion.strAceptar
            BtAceptarF.Text = Parametros.Navegacion.strAceptar
            BtAceptarL.Text = Parametros.Navegacion.strAceptar
            ' Balance and Refresh get their text whether or not images are on, but their image is
            ' assigned only inside the flag check below.
            BtSaldo.Text = CadenaTraducida(Me.Name, "Ficha_Saldo", False)
            BtRefrescar.Text = Parametros.Navegacion.strRefrescar


            ' When image display is off, none of the ImageButton properties in this method are
            ' assigned, and each button keeps whatever image the designer gave it.
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtAceptarB.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
                BtAceptarE.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
                BtAceptarF.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
                BtAceptarL.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
                BtSaldo.ImageButton = Aplicacion.resImagenes.GetResource("ClienteSaldo.png")
                BtRefrescar.ImageButton = Aplicacion.resImagenes.GetResource("General.Refrescar.png")
            End If

            ' The Previous and Next buttons use the "Anterior1" and "Siguiente1" images, which are
            ' different from the ones used by the page buttons further down.
            BtAnteriorF.Text = Parametros.Navegacion.strAnterior
            BtAnteriorL.Text = Parametros.Navegacion.strAnterior
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtAnteriorF.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
                BtAnteriorL.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
            End If

            ' The two Cancel buttons share one string and one image.
            BtCancelar.Text = Parametros.Navegacion.strCancelar
            BtCancelarE.Text = Parametros.Navegacion.strCancelar
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
                BtCancelarE.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
            End If

            BtLista.Text = Parametros.Navegacion.strLista
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtLista.ImageButton = Aplicacion.resImagenes.GetResource("Clientes.Lista.png")
            End If

            BtFicha.Text = Parametros.Navegacion.strFicha
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtFicha.ImageButton = Aplicacion.resImagenes.GetResource("Clientes.Ficha.png")
            End If

            BtBuscarF.Text = Parametros.Navegacion.strBuscar
            BtBuscarL.Text = Parametros.Navegacion.strBuscar
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtBuscarF.ImageButton = Aplicacion.resImagenes.GetResource("General.Buscar.png")
                BtBuscarL.ImageButton = Aplicacion.resImagenes.GetResource("General.Buscar.png")
            End If

            ' Insert appears on three panels, and all three share the same text and image; the
            ' SydeRel block below can disable them.
            BtNuevoF.Text = Parametros.Navegacion.strInsertar
            BtNuevoL.Text = Parametros.Navegacion.strInsertar
            BtNuevoB.Text = Parametros.Navegacion.strInsertar
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtNuevoF.ImageButton = Aplicacion.resImagenes.GetResource("General.Insertar.png")
                BtNuevoL.ImageButton = Aplicacion.resImagenes.GetResource("General.Insertar.png")
                BtNuevoB.ImageButton = Aplicacion.resImagenes.GetResource("General.Insertar.png")
            End If

            ' The two Edit buttons are also subject to the SydeRel edit permission applied below.
            BtEditarF.Text = Parametros.Navegacion.strEditar
            BtEditarL.Text = Parametros.Navegacion.strEditar
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtEditarF.ImageButton = Aplicacion.resImagenes.GetResource("General.Editar.png")
                BtEditarL.ImageButton = Aplicacion.resImagenes.GetResource("General.Editar.png")
            End If

            BtSalirB.Text = Parametros.Navegacion.strSalir
            BtSalirL.Text = Parametros.Navegacion.strSalir
            BtSalirF.Text = Parametros.Navegacion.strSalir
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtSalirB.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                BtSalirL.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                BtSalirF.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            End If

            BtSiguienteF.Text = Parametros.Navegacion.strSiguiente
            BtSiguienteL.Text = Parametros.Navegacion.strSiguiente
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtSiguienteF.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
                BtSiguienteL.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
            End If

            ' Receipts is one of the buttons that the economic-data lock at the end can disable.
            BtRecibos.Text = Parametros.Navegacion.strRecibos
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtRecibos.ImageButton = Aplicacion.resImagenes.GetResource("General.Seleccionar.png")
            End If

            ' Last purchases and advanced search take their captions from keys under this form's
            ' name rather than from the navigation strings.
            BtUltimasCompras.Text = CadenaTraducida(Me.Name, "pnbUltimasCompras", False)

            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtUltimasCompras.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoArticulos.png")
            End If

            BtAvanzada.Text = CadenaTraducida(Me.Name, "ConsultaAvanzada", False)

            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtAvanzada.ImageButton = Aplicacion.resImagenes.GetResource("General.ClienteAvanzada.png")
            End If

            ' The page buttons use the plain "Anterior" and "Siguiente" images, not the "1"
            ' versions used by the record navigation buttons.
            pnbAvPag.Text = Parametros.Navegacion.strAvPag
            pnbRePag.Text = Parametros.Navegacion.strRePag
            If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                pnbRePag.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior.png")
                pnbAvPag.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente.png")
            End If

            ' All three phone icons use the SMS form's title as their tooltip.
            PiTel1.ToolTip = CadenaTraducida("frmEnviarSMS", "FormText", False)
            PiTel2.ToolTip = CadenaTraducida("frmEnviarSMS", "FormText", False)
            PiTelfPuntos.ToolTip = CadenaTraducida("frmEnviarSMS", "FormText", False)

            ' The phone icons can be clicked only when SMS is switched on in the configuration,
            ' and otherwise they are disabled.
            PiTel1.Enabled = Parametros.General.Configuracion.blnActivarSMS
            PiTel2.Enabled = Parametros.General.Configuracion.blnActivarSMS
            PiTelfPuntos.Enabled = Parametros.General.Configuracion.blnActivarSMS

            'pestaña Diseño
            lbCabecera.Text = CadenaTraducida("Diseño", "Fuente", False) & " " & CadenaTraducida("Diseño", "Cabecera", False)
            ' Each font caption joins two translated words with a space, for example "Font" and
            ' "Lines".
            lbLineas.Text = CadenaTraducida("Diseño", "Fuente", False) & " " & CadenaTraducida("Diseño", "Lineas", False)
            ckGridFoco.Text = CadenaTraducida("Diseño", "Foco", False)
            ckOrdenar.Text = CadenaTraducida("Diseño", "OrdenarNombre", False)
            ckRefresco.Text = CadenaTraducida("Diseño", "Refresco", False)
            ' The grid Accept and Exit captions are turned to upper case after translation, so the
            ' translations themselves can stay in mixed case.
            BtGridAceptar.Text = CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
            BtGridSalir.Text = CadenaTraducida("Generico", "pnbSalir", False).ToUpper
            HPConfAvClientes.Text = CadenaTraducida("Accion", "ArchivoConfiguracionAvanzada", False)
            ckGridAceptar.Text = CadenaTraducida("Diseño", "AceptarConDobleClick", False)

            If Aplicacion.blnSydeRel Then
                ' The flag becomes 1 only when the permissions table exists and has at least one
                ' row. Together with the short-circuit AndAlso on the next line, this keeps
                ' Rows(0) from being read on an empty or missing table.
                Dim intUsuarioOficinaMovil As Integer = If(Aplicacion.dttPermisosUsuarioSydeRel Is Nothing OrElse Aplicacion.dttPermisosUsuarioSydeRel.Rows.Count <= 0, 0, 1)
                ' Editing and inserting are disabled only when a permission row exists and its
                ' PermisoEditar value is false. If there is no permission row, all of these
                ' buttons keep their current state.
                If intUsuarioOficinaMovil <> 0 AndAlso Not Aplicacion.dttPermisosUsuarioSydeRel.Rows(0).Item("PermisoEditar") Then
                    BtEditarF.Enabled = False
                    BtEditarL.Enabled = False
                    BtNuevoB.Enabled = False
                    BtNuevoF.Enabled = False
                    BtNuevoL.Enabled = False
                End If
                ' In SydeRel the tax-included checkbox is hidden and the exempt checkbox takes
                ' its left position. Outside SydeRel none of these three checkboxes is touched,
                ' so they keep their designer visibility and position.
                chkVentasConIVAIncluidoFicha.Visible = False
                ' The exempt checkbox moves to the left position of the hidden tax-included
                ' checkbox, so no gap is left where that checkbox was.
                chkExentoDeIVAFicha.Left = chkVentasConIVAIncluidoFicha.Left
                ' The surcharge checkbox is shown in SydeRel only when the second tax is
                ' handled.
                chkRecargoEnElIVAFicha.Visible = Aplicacion.WTratarSegundoImpuesto
            End If
            ' Advanced search is hidden when either SydeRel or Cloud is active, and shown only
            ' when neither is.
            BtAvanzada.Visible = Not (Aplicacion.blnSydeRel OrElse Aplicacion.blnCloud)
            ' The associate search field appears only when that parameter is on, and its caption
            ' is the configured literal assigned earlier.
            lbAsociadoBusqueda.Visible = Parametros.Especiales.Clientes.blnObtenerCodigoAsociadoDireccionesVarias
            ' The text box copies its label's visibility, so the two are always shown or hidden
            ' together.
            txtAsociadoBusqueda.Visible = lbAsociadoBusqueda.Visible
        End With

        ' This runs after the SydeRel permission block and only ever disables these buttons.
        ' Nothing here re-enables them when the flag is off, so they keep whatever state they had
        ' before.
        If CynoRex.TPV.Net.Parametros.Clientes.Formulario.blnBloquearDatosEconomicos Then
            BtRecibos.Enabled = False
            BtSaldo.Enabled = False
            BtUltimasCompras.Enabled = False
        End If

        ' The tab captions are set outside the With block and come from shared "Generico" keys.
        tbGeneral.Text = CadenaTraducida("Generico", "General", False)
        tbExtras.Text = CadenaTraducida("Generico", "Extras", False)

    End Sub

#End Region

End Class
