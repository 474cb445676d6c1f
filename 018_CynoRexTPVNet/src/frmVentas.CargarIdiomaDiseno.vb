' Sets the captions of the form's design and configuration panel from text looked up through
' CadenaTraducida, using a section key ("Diseño", "Generico", "Accion", the form's own Name or
' "frmEtiquetasImprimir"), an entry key and a Boolean flag. Some captions join two lookups, change
' case, strip or add characters, or append fixed suffixes. Aplicacion.blnSydeRel and
' Aplicacion.blnCloud also decide whether a few of these controls are visible. The articles label
' takes the company's own literal from the first row of General.Empresa.dttEmpresa when one is
' set. Every step runs in one Try block, so the first failing assignment ends the whole method.
#Region " Imports"
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports CynoRex.TPV.Net.Aplicacion
Imports CynoRex.TPV.Net.Parametros

Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Imports CynoRex.Helpers.NET
Imports CynoRex.Helpers.NET.CargosCaptions

Imports CynoRex.TPV.Net.LangProvider
Imports CynoRex.TPV.Net.TarifasAuxiliares
Imports CynoRex.TPV.Net.OfertasAuxiliares
Imports CynoRex.TPV.Net.GestionPermisos


#End Region

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Asistente Configuración"

    ''' <summary>
    ''' Assigns every caption in a fixed order inside one Try block, so the order matters: an
    ''' exception on any line leaves the controls above it with their new text and every control
    ''' below it with its designer text.
    ''' </summary>
    Private Sub CargarIdiomaDiseño()

        ' The Catch is empty, so a failure is not reported anywhere; the only visible sign is
        ' captions that still show their designer text.
        Try


            ' Navigation groups are looked up by name, so a group must exist under exactly this
            ' name. Otherwise the assignment fails and the empty Catch skips every caption after
            ' it.
            Me.MenuNav.Groups("Sector").Caption = CadenaTraducida("Diseño", "Sector", False)
            Me.ckGenerico.Text = CadenaTraducida("Diseño", "Comercios", False)
            Me.ckConfeccion.Text = CadenaTraducida("Diseño", "Confeccion", False)
            ' Only these two sector options are upper-cased; the two options above them keep the
            ' case the lookup returns.
            Me.ckAlimentacion.Text = CadenaTraducida("Diseño", "Alimentacion", False).ToUpper
            Me.ckRestauracion.Text = CadenaTraducida("Diseño", "Retauracion", False).ToUpper

            Me.lbEstablecimiento.Text = CadenaTraducida("Diseño", "TipoEst", False).ToUpper

            ' Joins two upper-cased lookups with a space. The second uses Me.Name as its section
            ' key, so renaming the form changes which section is searched.
            Me.HLSalirDiseño.Text = CadenaTraducida("Generico", "pnbSalir", False).ToUpper & " " & CadenaTraducida(Me.Name, "msg_CargandoModoDiseño", False).ToUpper

            'Horario
            Me.lbHorasTarifa.Text = CadenaTraducida("Generico", "HorasTarifas", False)
            ' Column captions of the schedule grid, which lists day, start hour, end hour and
            ' rate.
            Me.CDia.Caption = CadenaTraducida("Generico", "Dia", False)
            Me.CHoraInicio.Caption = CadenaTraducida("Generico", "HoraInicio", False)
            Me.CHoraFin.Caption = CadenaTraducida("Generico", "HoraFin", False)
            Me.CTarifa.Caption = CadenaTraducida("Generico", "Tarifa", False)
            Me.btEliminarHora.Text = CadenaTraducida("Generico", "pnbBorrar", False)
            ' This entry is taken from the "frmEtiquetasImprimir" section, not from "Diseño" or
            ' "Generico".
            Me.btAddHora.Text = CadenaTraducida("frmEtiquetasImprimir", "Incorporar", False)

            Me.MenuNav.Groups("Configuracion").Caption = CadenaTraducida("Diseño", "Configuracion", False)
            Me.ckTactil.Text = CadenaTraducida("Diseño", "Tactil", False)
            Me.ckVentas.Text = CadenaTraducida("Diseño", "VentaEspera", False)
            ' The seller word is looked up with True as the flag and lower-cased before it is
            ' appended after a space.
            Me.ckUnica.Text = CadenaTraducida("Diseño", "VincularVenta", False) & " " & CadenaTraducida("Generico", "Vendedor", True).ToLower
            ' Replace is case-sensitive here, so only the exact text "Salesman" becomes
            ' "Employee". For example, a lookup returning "Salesman" gives "Employee " followed by
            ' the lower-cased VendedorInicio text. Text that lacks that word is left unchanged.
            Me.ckVendedor.Text = Replace(CadenaTraducida("Generico", "Vendedor", True), "Salesman", "Employee") & " " & CadenaTraducida("Diseño", "VendedorInicio", False).ToLower
            ' Unlike the line above, this lower-cases the text first and then replaces "salesman",
            ' so the lower-case form is the one that matches, and the result ends in "employee".
            Me.ckContraseña.Text = CadenaTraducida("Diseño", "Contraseñas", False) & " " & Replace(CadenaTraducida("Generico", "Vendedor", True).ToLower, "salesman", "employee")
            Me.ckTallas.Text = CadenaTraducida("Diseño", "Atributos", False)
            ' The " ->" suffix is fixed and is added to every language.
            Me.lbInf.Text = CadenaTraducida("Diseño", "Informacion", False) & " ->"
            Me.ckAjustarControles.Text = CadenaTraducida("Diseño", "AjustarControles", False)
            Me.ckApagarEquipo.Text = CadenaTraducida("Diseño", "ApagarEquipo", False)
            Me.ckPermitirModificarVenta.Text = CadenaTraducida("Diseño", "PermitirVentaFacturada", False)
            Me.ckArqueoCiego.Text = CadenaTraducida("Diseño", "ArqueoCiego", False)

            ' The "Visibilidad" group gets its caption from the "Elementos" key, so the group name
            ' and the lookup key differ.
            Me.MenuNav.Groups("Visibilidad").Caption = CadenaTraducida("Diseño", "Elementos", False)
            Me.ckBarraFamArt.Text = CadenaTraducida("Diseño", "FamArti", False)
            Me.ckBarraArtHab.Text = CadenaTraducida("Diseño", "Habituales", False)
            ' These two bar options pass True as the flag while the neighbouring options pass
            ' False.
            Me.ckBarraComp.Text = CadenaTraducida("Diseño", "Complementos", True)
            Me.ckBarraAlt.Text = CadenaTraducida("Diseño", "Alternativos", False)
            Me.ckBarraTec.Text = CadenaTraducida("Diseño", "Teclado", False)
            Me.ckBarraVen.Text = CadenaTraducida("Diseño", "Vendedores", True)

            Me.ckBorde.Text = CadenaTraducida("Diseño", "OcultarBorde", False)
            Me.ckMenu.Text = CadenaTraducida("Diseño", "OcultarMenu", False)

            Me.ckSubFamilias.Text = CadenaTraducida("Generico", "Subfamilia", False)
            Me.HiperConfSecciones.Text = CadenaTraducida("Accion", "OtrosConfigurarSecciones", False)
            Me.ckSumar.Text = CadenaTraducida("Diseño", "SumarIguales", False)

            ' In SydeRel the alternatives bar and the subfamily option are hidden after their
            ' text is set. Their captions are still assigned so nothing else depends on this
            ' branch.
            If Aplicacion.blnSydeRel Then
                Me.ckBarraAlt.Visible = False
                Me.ckSubFamilias.Visible = False

            End If


            Me.MenuNav.Groups("Aspecto").Caption = CadenaTraducida("Diseño", "Aspecto", False)
            ' Only items 4 to 12 of the appearance radio group are relabelled; items 0 to 3 keep
            ' their designer descriptions. Each index must exist, or the access throws and the
            ' empty Catch skips everything below.
            Me.RGAspecto.Properties.Items.Item(4).Description = CadenaTraducida("Diseño", "Metalico", False)
            Me.RGAspecto.Properties.Items.Item(5).Description = CadenaTraducida("Diseño", "Azul", False)
            Me.RGAspecto.Properties.Items.Item(6).Description = CadenaTraducida("Diseño", "Navidad", False)
            Me.RGAspecto.Properties.Items.Item(7).Description = CadenaTraducida("Diseño", "Valentin", False)
            Me.RGAspecto.Properties.Items.Item(8).Description = CadenaTraducida("Diseño", "Verano", False)
            Me.RGAspecto.Properties.Items.Item(9).Description = CadenaTraducida("Diseño", "AzulClaro", False)
            Me.RGAspecto.Properties.Items.Item(10).Description = CadenaTraducida("Diseño", "Plata", False)
            Me.RGAspecto.Properties.Items.Item(11).Description = CadenaTraducida("Diseño", "Verde", False)
            Me.RGAspecto.Properties.Items.Item(12).Description = CadenaTraducida("Diseño", "Rosa", False)
            Me.HLRestaurar.Text = CadenaTraducida("Diseño", "RestaurarDiseño", False)
            ' The restore link shows only in SydeRel or Cloud mode, and stays hidden in every
            ' other setup.
            Me.HLRestaurar.Visible = Aplicacion.blnSydeRel OrElse Aplicacion.blnCloud

            ' The peripherals group gets both a caption and an explanatory label from the same
            ' "Diseño" section.
            Me.MenuNav.Groups("Perifericos").Caption = CadenaTraducida("Diseño", "Perifericos", False)
            Me.lbPerifericos.Text = CadenaTraducida("Diseño", "msg_Perifericos", False)

            Me.MenuNav.Groups("Documentos").Caption = CadenaTraducida("Diseño", "Documentos", False)
            ' The gift-ticket option borrows its text from the "Accion" section.
            Me.ckRegalo.Text = CadenaTraducida("Accion", "OcultoImprimirTicketSV", False)

            Me.ckETicket.Text = CadenaTraducida("Generico", "eTicket", False)
            'Manual Pantalla DTI
            Me.HLManualDTI.Text = CadenaTraducida("Generico", "Manual", False) & " DTI"

            Me.MenuNav.Groups("Opciones").Caption = CadenaTraducida("Diseño", "Opciones", False)
            Me.HPTienda.Text = CadenaTraducida("Diseño", "DatosTienda", False)
            Me.HLPerifericos.Text = CadenaTraducida("Accion", "ArchivoConfiguracionAvanzada", False)
            ' Removes every "&" from the looked-up text, so a text such as "&X" shows as "X" and
            ' no access-key marker appears in the link.
            Me.HLConexionBD.Text = Replace(CadenaTraducida("Accion", "UtilidadesConfigurarINI", False), "&", "")

            ' The fixed suffix " (Crystal Reports)" is appended after the translated text in every
            ' language.
            Me.lbDtiRPT.Text = CadenaTraducida("Diseño", "FormatosPlantillas", False) & " (Crystal Reports)"
            ' " +" is appended so this option reads differently from the "Opciones" group caption,
            ' which uses the same key.
            Me.ckMasOpciones.Text = CadenaTraducida("Diseño", "Opciones", False) & " +"

            ' The three panel tabs share one caption text.
            Me.TFamParam.Text = CadenaTraducida("Diseño", "Panel", False)
            Me.THabSupAltParam.Text = CadenaTraducida("Diseño", "Panel", False)
            Me.TabAccionesPanel.Text = CadenaTraducida("Diseño", "Panel", False)

            Me.TabFamDiseño.Text = CadenaTraducida("Diseño", "Boton", False)
            Me.TabTareas.Text = CadenaTraducida("Diseño", "Tarea", False)

            ' Each numbered label gets the same text through its own line, so any new numbered
            ' copy needs a line of its own here.
            Me.lbFilas1.Text = CadenaTraducida("Diseño", "Filas", False)
            Me.lbFilas2.Text = CadenaTraducida("Diseño", "Filas", False)
            Me.lbFilas3.Text = CadenaTraducida("Diseño", "Filas", False)
            Me.lbFilas4.Text = CadenaTraducida("Diseño", "Filas", False)
            Me.lbFilas5.Text = CadenaTraducida("Diseño", "Filas", False)


            Me.lbColumnas1.Text = CadenaTraducida("Diseño", "Columnas", False)
            Me.lbColumnas2.Text = CadenaTraducida("Diseño", "Columnas", False)
            Me.lbColumnas3.Text = CadenaTraducida("Diseño", "Columnas", False)


            Me.lbAlto1.Text = CadenaTraducida("Diseño", "Alto", False)
            Me.lbAlto2.Text = CadenaTraducida("Diseño", "Alto", False)
            Me.lbAlto3.Text = CadenaTraducida("Diseño", "Alto", False)
            Me.lbAlto4.Text = CadenaTraducida("Diseño", "Alto", False)
            Me.lbAlto5.Text = CadenaTraducida("Diseño", "Alto", False)

            ' The family and third image options share one caption.
            Me.ckFamImagen.Text = CadenaTraducida("Diseño", "VerImagen", False)
            Me.ck3Imagen.Text = CadenaTraducida("Diseño", "VerImagen", False)

            Me.lbFuente1.Text = CadenaTraducida("Diseño", "Fuente", False)
            Me.lbFuente2.Text = CadenaTraducida("Diseño", "Fuente", False)
            Me.lbFuente3.Text = CadenaTraducida("Diseño", "Fuente", False)
            Me.lbFuente4.Text = CadenaTraducida("Diseño", "Fuente", False)
            Me.lbFuente5.Text = CadenaTraducida("Diseño", "Fuente", False)
            Me.lbFuente6.Text = CadenaTraducida("Diseño", "Fuente", False)
            Me.lbFuente7.Text = CadenaTraducida("Diseño", "Fuente", False)
            ' Two selected-font labels share the "FuenteSel" text.
            Me.lbFuenteSel.Text = CadenaTraducida("Diseño", "FuenteSel", False)
            Me.lbFuenteSel2.Text = CadenaTraducida("Diseño", "FuenteSel", False)

            Me.ckFamColorFondo.Text = CadenaTraducida("Diseño", "MostrarColorFondo", False)
            Me.ckFamVerStock.Text = CadenaTraducida("Diseño", "VerStockBoton", False)
            Me.ckFamVerPrecio.Text = CadenaTraducida("Diseño", "VerPrecioBoton", False)
            Me.lbFamAlinear.Text = CadenaTraducida("Diseño", "Alineacion", False)

            ' The same stock, price and alignment keys used for the family buttons above are
            ' reused here.
            Me.ckHabSupAltVerStock.Text = CadenaTraducida("Diseño", "VerStockBoton", False)
            Me.ckHabSupAltVerPrecio.Text = CadenaTraducida("Diseño", "VerPrecioBoton", False)
            Me.lbHabSupAltAlinear.Text = CadenaTraducida("Diseño", "Alineacion", False)

            ' Four colour options share one caption.
            Me.ckFamColores.Text = CadenaTraducida("Diseño", "UsarColores", False)
            Me.ck3UsarColores.Text = CadenaTraducida("Diseño", "UsarColores", False)
            Me.ckVendedoresColores.Text = CadenaTraducida("Diseño", "UsarColores", False)
            Me.ckAccionesColores.Text = CadenaTraducida("Diseño", "UsarColores", False)

            Me.lbColores1.Text = CadenaTraducida("Diseño", "Colores", False)
            Me.lbColores2.Text = CadenaTraducida("Diseño", "Colores", False)
            Me.lbColores3.Text = CadenaTraducida("Diseño", "Colores", False)

            Me.ckFamDesc.Text = CadenaTraducida("Diseño", "OrdenarxDes", False)
            Me.ckActivarBt.Text = CadenaTraducida("Diseño", "ActConfInd", False)
            Me.lbPosicion1.Text = CadenaTraducida("Diseño", "Posicion", False)
            Me.lbPosicion2.Text = CadenaTraducida("Diseño", "Posicion", False)
            Me.lbColor1.Text = CadenaTraducida("Diseño", "Color", False)

            ' Printer labels are numbered by a fixed suffix, which gives "<text> 1", "<text> 2"
            ' and "<text> 3".
            Me.lbImpr1.Text = CadenaTraducida("Diseño", "Impresora", False) & " 1"
            Me.lbImpr2.Text = CadenaTraducida("Diseño", "Impresora", False) & " 2"
            Me.lbImpr3.Text = CadenaTraducida("Diseño", "Impresora", False) & " 3"

            Me.ckOcultarFambt.Text = CadenaTraducida("Diseño", "Ocultar", False)

            ' Reads row 0 of the company table, so that table must have at least one row or the
            ' empty Catch skips the rest. AndAlso stops before the late-bound comparison with ""
            ' when the value is DBNull. For example, "Modelos" becomes the label text, while
            ' DBNull or "" falls back to the looked-up "Articulos" text.
            If General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then
                Me.lbArticulos.Text = CStr(General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo"))
            Else
                Me.lbArticulos.Text = CadenaTraducida("Diseño", "Articulos", False)
            End If

            ' Floating, photo and image-name options for the third panel.
            Me.ck3Flotante.Text = CadenaTraducida("Diseño", "Flotante", False)
            Me.ckVerFoto.Text = CadenaTraducida("Diseño", "MostrarFoto", False)
            Me.ckVerNombreFoto.Text = CadenaTraducida("Diseño", "VerNombreImagen", False)

            ' Adapt-to-grid and vertical options here are matched by the action panel's pair
            ' below, which uses the same keys.
            Me.ckVendedoresAdaptar.Text = CadenaTraducida("Diseño", "AdaptarAGrid", False)
            Me.ckVertical.Text = CadenaTraducida("Diseño", "Vertical", False)

            Me.ckOrigen.Text = CadenaTraducida("Diseño", "ArticulosVendidos", False)
            Me.lbTecla.Text = CadenaTraducida("Diseño", "Tecla", False)

            ' Action panel options: shown on the panel, shown in the menu, and the literal label.
            Me.ckAccionesVerAcciones.Text = CadenaTraducida("Diseño", "VisbleEnPanel", False)
            Me.ckAccionesMenu.Text = CadenaTraducida("Diseño", "VisibleEnMenu", False)
            Me.lbLiteral.Text = CadenaTraducida("Diseño", "Literal", False)

            Me.ckAccionesAdaptar.Text = CadenaTraducida("Diseño", "AdaptarAGrid", False)
            Me.ckAccionesVertical.Text = CadenaTraducida("Diseño", "Vertical", False)
            Me.ckAccionesCliente.Text = CadenaTraducida("Diseño", "MostrarCliente", False)
            Me.ckAccionesVendedor.Text = CadenaTraducida("Diseño", "MostrarVendedor", False)

            ' Screen and row-height labels for the sales grid settings.
            Me.lbPantalla.Text = CadenaTraducida("Diseño", "Pantalla", False)
            Me.lbAltoFila.Text = CadenaTraducida("Diseño", "AltoFila", False)

            ' The serial-number label sits with the grid options.
            Me.ckGridFondo.Text = CadenaTraducida("Diseño", "MostrarFondoVend", False)
            Me.lbnSerie.Text = CadenaTraducida("Diseño", "TextoNSerie", False)

            Me.ckGridVendedorLinea.Text = CadenaTraducida("Diseño", "VendedorPorLinea", False)
            Me.ckGridObservacionesLinea.Text = CadenaTraducida("Diseño", "ObservacionesPorLinea", False)

            ' Discount label for the grid, followed by the footer-total option.
            Me.lbDtoGrid.Text = CadenaTraducida("Diseño", "DtoMaxNDec", False)
            Me.ckVerTotalPie.Text = CadenaTraducida("Diseño", "TotalEnPie", False)

            ' Each of these labels joins two lookups with a space, giving the font text followed
            ' by the header or lines text.
            Me.lbFuenteCab.Text = CadenaTraducida("Diseño", "Fuente", False) & " " & CadenaTraducida("Diseño", "Cabecera", False)
            Me.lbFuenteLin.Text = CadenaTraducida("Diseño", "Fuente", False) & " " & CadenaTraducida("Diseño", "Lineas", False)

            Me.lbDtoTexto.Text = CadenaTraducida("Diseño", "Dto_Texto", False)
            Me.ckVisor.Text = CadenaTraducida("Diseño", "MostrarArticulo", False)

            ' The leading "&" makes the first letter of the upper-cased text the button's access
            ' key. For example, a lookup of "abc" gives "&ABC", shown as ABC with Alt+A as its
            ' shortcut. All seven accept buttons use the same expression.
            Me.BtFamAceptar.Text = "&" & CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
            Me.bt3Aceptar.Text = "&" & CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
            Me.btVendedoresAceptar.Text = "&" & CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
            Me.btAceptarVisor.Text = "&" & CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
            Me.BtAccionesAceptar.Text = "&" & CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
            Me.BtAceptarTeclado.Text = "&" & CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
            Me.BtGridAceptar.Text = "&" & CadenaTraducida("Generico", "pnbAceptar", False).ToUpper


            ' The seven exit buttons follow the same pattern with the "pnbSalir" text, so each
            ' panel's exit button gets an access key on its first letter.
            Me.BtFamSalir.Text = "&" & CadenaTraducida("Generico", "pnbSalir", False).ToUpper
            Me.bt3Salir.Text = "&" & CadenaTraducida("Generico", "pnbSalir", False).ToUpper
            Me.BtVendedoresSalir.Text = "&" & CadenaTraducida("Generico", "pnbSalir", False).ToUpper
            Me.BtAccionesSalir.Text = "&" & CadenaTraducida("Generico", "pnbSalir", False).ToUpper
            Me.BtGridSalir.Text = "&" & CadenaTraducida("Generico", "pnbSalir", False).ToUpper
            Me.btSalirVisor.Text = "&" & CadenaTraducida("Generico", "pnbSalir", False).ToUpper
            Me.BtSalirTeclado.Text = "&" & CadenaTraducida("Generico", "pnbSalir", False).ToUpper

            ' Two hyperlinks share the task-bar caption.
            Me.HLConfTareas.Text = CadenaTraducida("Diseño", "BarraTareas", False)
            Me.HLConfTareasNav.Text = CadenaTraducida("Diseño", "BarraTareas", False)

            ' Last assignment; it runs only when every step above has succeeded.
            Me.ckArticuloFavorito.Text = CadenaTraducida("Diseño", "ArticuloFavorito", False)

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
