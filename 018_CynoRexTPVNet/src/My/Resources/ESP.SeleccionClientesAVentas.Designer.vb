Namespace My.Resources

    Partial Friend Class ESP

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblIVAFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblIVAFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblNIFFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblNIFFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblNombreFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblNombreFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblNotasFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblNotasFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblPoblacionFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblPoblacionFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblPorDescuentoFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblPorDescuentoFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblRazonSocialFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblRazonSocialFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblTelefono1Ficha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblTelefono1Ficha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblTelefono2Ficha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblTelefono2Ficha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_Saldo() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_Saldo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_FormText() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Lista_Grid_Col_CIF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Lista_Grid_Col_CIF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Lista_Grid_Col_CodigoDeCliente() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Lista_Grid_Col_CodigoDeCliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Lista_Grid_Col_CodigoPostal() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Lista_Grid_Col_CodigoPostal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Lista_Grid_Col_Nombre() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Lista_Grid_Col_Nombre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Lista_Grid_Col_Poblacion() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Lista_Grid_Col_Poblacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Lista_Grid_Col_Telefono1() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Lista_Grid_Col_Telefono1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Lista_lblLista() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Lista_lblLista", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_CodigoDeClienteFueraDeRango() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_CodigoDeClienteFueraDeRango", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_FaltanCamposObligatorios() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_FaltanCamposObligatorios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_NoAltaCliente() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_NoAltaCliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_NoAltaClienteNIF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_NoAltaClienteNIF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_NoClienteNuevo() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_NoClienteNuevo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_NoHayDatos() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_NoHayDatos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_NoValidoNIF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_NoValidoNIF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_NuevoCodigoDeCliente() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_NuevoCodigoDeCliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_msg_Saldo() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_msg_Saldo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_nbiBuscar() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_nbiBuscar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_nbiEditar() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_nbiEditar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_nbiFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_nbiFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_nbiInsertar() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_nbiInsertar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_nbiLista() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_nbiLista", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_pnbUltimasCompras() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_pnbUltimasCompras", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_FormText_ALI() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_FormText_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_FormText_CONF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_FormText_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_FormText_GEN() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_FormText_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_FormText_RES() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_FormText_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Capacidad_ALI() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Capacidad_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Capacidad_CONF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Capacidad_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Capacidad_GEN() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Capacidad_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Capacidad_RES() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Capacidad_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Mesa_ALI() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Mesa_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Mesa_CONF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Mesa_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Mesa_GEN() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Mesa_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Mesa_RES() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Mesa_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Observaciones() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Observaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_Grid_Col_Situacion() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_Grid_Col_Situacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Observaciones_EnEstaCaja() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Observaciones_EnEstaCaja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Observaciones_EnOtraCaja() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Observaciones_EnOtraCaja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Situacion_Abierta_ALI() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Situacion_Abierta_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Situacion_Abierta_CONF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Situacion_Abierta_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Situacion_Abierta_GEN() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Situacion_Abierta_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Situacion_Abierta_RES() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Situacion_Abierta_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Situacion_Adjunta() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Situacion_Adjunta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Situacion_EnUso() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Situacion_EnUso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_msg_Situacion_Ocupada() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_msg_Situacion_Ocupada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_NumeroComensales() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_NumeroComensales", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_NumeroMesa_ALI() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_NumeroMesa_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_NumeroMesa_CONF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_NumeroMesa_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_NumeroMesa_GEN() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_NumeroMesa_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_NumeroMesa_RES() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_NumeroMesa_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_pnbNuevaVenta_ALI() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_pnbNuevaVenta_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_pnbNuevaVenta_CONF() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_pnbNuevaVenta_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_pnbNuevaVenta_GEN() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_pnbNuevaVenta_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionMesa_pnbNuevaVenta_RES() As String
            Get
                Return ResourceManager.GetString("frmSeleccionMesa_pnbNuevaVenta_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_FormText() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_FechaDoc() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_FechaDoc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_FechaExp() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_FechaExp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_Forma() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_Forma", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_NRecibo() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_NRecibo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_NTicket() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_NTicket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_Seleccionar() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_Seleccionar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_Grid_Col_Situacion() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_Grid_Col_Situacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_lblImporte() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_lblImporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_lblImporteVale() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_lblImporteVale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionRecibos_msg_ValesDiferentes() As String
            Get
                Return ResourceManager.GetString("frmSeleccionRecibos_msg_ValesDiferentes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionSubFamilia_FormText() As String
            Get
                Return ResourceManager.GetString("frmSeleccionSubFamilia_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_ControlHorario_FormText() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_ControlHorario_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_FormText() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_Grid_Col_Nombre() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_Grid_Col_Nombre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_Grid_Col_Vendedor() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_Grid_Col_Vendedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_ObtenerVentaDefecto() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_ObtenerVentaDefecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_pnbHoraEntrada() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_pnbHoraEntrada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_pnbHoraSalida() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_pnbHoraSalida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionVendedor_VentaVinculada() As String
            Get
                Return ResourceManager.GetString("frmSeleccionVendedor_VentaVinculada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmTraspasoTiendas_FormText() As String
            Get
                Return ResourceManager.GetString("frmTraspasoTiendas_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmTraspasoTiendas_msg_NumeroAlbaran() As String
            Get
                Return ResourceManager.GetString("frmTraspasoTiendas_msg_NumeroAlbaran", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmTraspasoTiendas_TiendaDestino() As String
            Get
                Return ResourceManager.GetString("frmTraspasoTiendas_TiendaDestino", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmTraspasoTiendas_TiendaOrigen() As String
            Get
                Return ResourceManager.GetString("frmTraspasoTiendas_TiendaOrigen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmUnirMesas_FormText() As String
            Get
                Return ResourceManager.GetString("frmUnirMesas_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmUnirMesas_Informacion() As String
            Get
                Return ResourceManager.GetString("frmUnirMesas_Informacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmUnirMesas_msg_SepararMesas() As String
            Get
                Return ResourceManager.GetString("frmUnirMesas_msg_SepararMesas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmUnirMesas_msg_TraspasarMesas() As String
            Get
                Return ResourceManager.GetString("frmUnirMesas_msg_TraspasarMesas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmUnirMesas_msg_UnirMesas() As String
            Get
                Return ResourceManager.GetString("frmUnirMesas_msg_UnirMesas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_FormText() As String
            Get
                Return ResourceManager.GetString("frmVentas_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_Grid_Col_CantidadFacturada() As String
            Get
                Return ResourceManager.GetString("frmVentas_Grid_Col_CantidadFacturada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_Grid_Col_CodigoDeArticulo() As String
            Get
                Return ResourceManager.GetString("frmVentas_Grid_Col_CodigoDeArticulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_Grid_Col_Descripcion() As String
            Get
                Return ResourceManager.GetString("frmVentas_Grid_Col_Descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_Grid_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmVentas_Grid_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_Grid_Col_PorDescuento() As String
            Get
                Return ResourceManager.GetString("frmVentas_Grid_Col_PorDescuento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_Grid_Col_PrecioVenta() As String
            Get
                Return ResourceManager.GetString("frmVentas_Grid_Col_PrecioVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_lblArticulosHabitualesDescripcion() As String
            Get
                Return ResourceManager.GetString("frmVentas_lblArticulosHabitualesDescripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_lblImporteDivisa1Texto() As String
            Get
                Return ResourceManager.GetString("frmVentas_lblImporteDivisa1Texto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_lblImporteDivisaTexto() As String
            Get
                Return ResourceManager.GetString("frmVentas_lblImporteDivisaTexto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_AccionNoPermitidaEnEncargo() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_AccionNoPermitidaEnEncargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ActualizandoEstadisticaDeVentas() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ActualizandoEstadisticaDeVentas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ActualizandoHistoricoMovimientos() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ActualizandoHistoricoMovimientos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ACuentaSuperiorVenta() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ACuentaSuperiorVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_AlbaranClienteSinLineas() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_AlbaranClienteSinLineas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_AlbaranearTicket() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_AlbaranearTicket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaDesasistida() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaDesasistida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaDesasistidaKO() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaDesasistidaKO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaDesasistidaOK() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaDesasistidaOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposo_ALI() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposo_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposo_CONF() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposo_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposo_GEN() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposo_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposo_RES() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposo_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposoAviso_ALI() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposoAviso_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposoAviso_CONF() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposoAviso_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposoAviso_GEN() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposoAviso_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArqueoCajaVentasEnReposoAviso_RES() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArqueoCajaVentasEnReposoAviso_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArticuloNoExiste() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArticuloNoExiste", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ArticuloNoTPV() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ArticuloNoTPV", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CambioDocFCaTK() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CambioDocFCaTK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CambioDocTKaFC() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CambioDocTKaFC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CambioVendedor() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CambioVendedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CambioVentaFacturada() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CambioVentaFacturada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CantidadCero() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CantidadCero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CantidadMaxSuperada() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CantidadMaxSuperada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CargandoModoDiseño() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CargandoModoDiseño", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_CobroParcialEncargo() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_CobroParcialEncargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_DescuentoMaxSuperado() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_DescuentoMaxSuperado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_Factura() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_Factura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ImprimiendoAlbaranTraspaso() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ImprimiendoAlbaranTraspaso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ImprimiendoFactura() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ImprimiendoFactura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ImprimiendoTicket() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ImprimiendoTicket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ImprimirTicket() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ImprimirTicket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_IntroducirCantidadFacturada() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_IntroducirCantidadFacturada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_IntroducirCodigoDeArticulo() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_IntroducirCodigoDeArticulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_IntroducirDescripcion() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_IntroducirDescripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_IntroducirDescuento() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_IntroducirDescuento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_IntroducirNumeroSerie() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_IntroducirNumeroSerie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_IntroducirPorDescuento() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_IntroducirPorDescuento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_IntroducirPrecioVenta() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_IntroducirPrecioVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ModificacionEncargo() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ModificacionEncargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ModificacionPresupuesto() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ModificacionPresupuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_ModoEmergencia() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_ModoEmergencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoAlbaranesRecepcionar() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoAlbaranesRecepcionar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoAlbaranTipoDoc() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoAlbaranTipoDoc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoEncargo() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoEncargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoImprimirFactura() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoImprimirFactura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoPermiso() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoPermiso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoPresupuesto() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoPresupuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoRecepcionarAlbaranesDesdeVenta() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoRecepcionarAlbaranesDesdeVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NoRvaPedido() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NoRvaPedido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_NumeroSerieRepetido() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_NumeroSerieRepetido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_PrecioIgual0() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_PrecioIgual0", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
