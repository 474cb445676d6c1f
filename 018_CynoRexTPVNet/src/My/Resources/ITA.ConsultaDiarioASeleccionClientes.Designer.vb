Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class ITA

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblFechaInicial() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_lblFechaInicial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblResumen() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_lblResumen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_CajaNoExiste() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_CajaNoExiste", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_FechaFinMenorFechaInicio() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_FechaFinMenorFechaInicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_FechaFinVacia() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_FechaFinVacia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_FechaInicioVacia() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_FechaInicioVacia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_TicketNoExiste() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_TicketNoExiste", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_ZNoExiste() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_ZNoExiste", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmControlHorario_HoraEntrada() As String
            Get
                Return ResourceManager.GetString("frmControlHorario_HoraEntrada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmControlHorario_HoraSalida() As String
            Get
                Return ResourceManager.GetString("frmControlHorario_HoraSalida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCrm_FormText() As String
            Get
                Return ResourceManager.GetString("frmCrm_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEnviarSMS_FormText() As String
            Get
                Return ResourceManager.GetString("frmEnviarSMS_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEnviarSMS_msg_ObtenerSaldo() As String
            Get
                Return ResourceManager.GetString("frmEnviarSMS_msg_ObtenerSaldo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEnviarSMS_msg_TelefonoIncorrecto() As String
            Get
                Return ResourceManager.GetString("frmEnviarSMS_msg_TelefonoIncorrecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEtiquetasImprimir_EnOfertaPrecioDto() As String
            Get
                Return ResourceManager.GetString("frmEtiquetasImprimir_EnOfertaPrecioDto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEtiquetasImprimir_EntradasDesde() As String
            Get
                Return ResourceManager.GetString("frmEtiquetasImprimir_EntradasDesde", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEtiquetasImprimir_EntradasEtiquetas() As String
            Get
                Return ResourceManager.GetString("frmEtiquetasImprimir_EntradasEtiquetas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEtiquetasImprimir_Incorporar() As String
            Get
                Return ResourceManager.GetString("frmEtiquetasImprimir_Incorporar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEtiquetasImprimir_msg_IntroducirImpresiones() As String
            Get
                Return ResourceManager.GetString("frmEtiquetasImprimir_msg_IntroducirImpresiones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEtiquetasImprimir_PreciosCambiadosDesde() As String
            Get
                Return ResourceManager.GetString("frmEtiquetasImprimir_PreciosCambiadosDesde", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmEtiquetasImprimir_StockEtiquetas() As String
            Get
                Return ResourceManager.GetString("frmEtiquetasImprimir_StockEtiquetas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmHistoricoMovimientos_msg_AlmacenInexistente() As String
            Get
                Return ResourceManager.GetString("frmHistoricoMovimientos_msg_AlmacenInexistente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmHistoricoMovimientos_Text() As String
            Get
                Return ResourceManager.GetString("frmHistoricoMovimientos_Text", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Base() As String
            Get
                Return ResourceManager.GetString("frmINI_Base", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Cabecera() As String
            Get
                Return ResourceManager.GetString("frmINI_Cabecera", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Caja() As String
            Get
                Return ResourceManager.GetString("frmINI_Caja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_FormText() As String
            Get
                Return ResourceManager.GetString("frmINI_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_msg_Aviso() As String
            Get
                Return ResourceManager.GetString("frmINI_msg_Aviso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_msg_ErrorAbriendoEmpresa() As String
            Get
                Return ResourceManager.GetString("frmINI_msg_ErrorAbriendoEmpresa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_msg_TiendaCaja() As String
            Get
                Return ResourceManager.GetString("frmINI_msg_TiendaCaja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Password() As String
            Get
                Return ResourceManager.GetString("frmINI_Password", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Resolucion() As String
            Get
                Return ResourceManager.GetString("frmINI_Resolucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Servidor() As String
            Get
                Return ResourceManager.GetString("frmINI_Servidor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Tienda() As String
            Get
                Return ResourceManager.GetString("frmINI_Tienda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmINI_Usuario() As String
            Get
                Return ResourceManager.GetString("frmINI_Usuario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInicioDiaTurno_FormText() As String
            Get
                Return ResourceManager.GetString("frmInicioDiaTurno_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInicioDiaTurno_Grid_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmInicioDiaTurno_Grid_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInicioDiaTurno_Grid_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmInicioDiaTurno_Grid_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInicioDiaTurno_Grid_Col_ImporteZ() As String
            Get
                Return ResourceManager.GetString("frmInicioDiaTurno_Grid_Col_ImporteZ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInicioDiaTurno_llnDescripcion() As String
            Get
                Return ResourceManager.GetString("frmInicioDiaTurno_llnDescripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInventarios_msg_DescargaInventarioOK() As String
            Get
                Return ResourceManager.GetString("frmInventarios_msg_DescargaInventarioOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInventarios_msg_EliminarInventario() As String
            Get
                Return ResourceManager.GetString("frmInventarios_msg_EliminarInventario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInventarios_msg_NoDisponible() As String
            Get
                Return ResourceManager.GetString("frmInventarios_msg_NoDisponible", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInventarios_msg_Pendientes() As String
            Get
                Return ResourceManager.GetString("frmInventarios_msg_Pendientes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInventariosActualizar_AvisoTotal() As String
            Get
                Return ResourceManager.GetString("frmInventariosActualizar_AvisoTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInventariosActualizar_EliminarInv() As String
            Get
                Return ResourceManager.GetString("frmInventariosActualizar_EliminarInv", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmInventariosActualizar_EliminarMov() As String
            Get
                Return ResourceManager.GetString("frmInventariosActualizar_EliminarMov", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmListadoExistencias_msg_NoListado() As String
            Get
                Return ResourceManager.GetString("frmListadoExistencias_msg_NoListado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmListadoExistencias_PCM() As String
            Get
                Return ResourceManager.GetString("frmListadoExistencias_PCM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmListadoExistencias_PCR() As String
            Get
                Return ResourceManager.GetString("frmListadoExistencias_PCR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmListadoExistencias_PCS() As String
            Get
                Return ResourceManager.GetString("frmListadoExistencias_PCS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmListadoExistencias_SinValorar() As String
            Get
                Return ResourceManager.GetString("frmListadoExistencias_SinValorar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmListadoExistencias_ValoradoPC() As String
            Get
                Return ResourceManager.GetString("frmListadoExistencias_ValoradoPC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmListadoExistencias_ValoradoPV() As String
            Get
                Return ResourceManager.GetString("frmListadoExistencias_ValoradoPV", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMensajes_BandejaEntrada() As String
            Get
                Return ResourceManager.GetString("frmMensajes_BandejaEntrada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMensajes_BandejaEnviados() As String
            Get
                Return ResourceManager.GetString("frmMensajes_BandejaEnviados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMensajes_FormText() As String
            Get
                Return ResourceManager.GetString("frmMensajes_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMenu_CambiarDescripcion() As String
            Get
                Return ResourceManager.GetString("frmMenu_CambiarDescripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMenu_CambiarPrecio() As String
            Get
                Return ResourceManager.GetString("frmMenu_CambiarPrecio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMiTienda_Text() As String
            Get
                Return ResourceManager.GetString("frmMiTienda_Text", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_AlbaranCliente() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_FormText_AlbaranCliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_Cobro() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_FormText_Cobro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_Pago() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_FormText_Pago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_SalidaDeFondos() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_FormText_SalidaDeFondos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_Grid_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_Grid_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_Grid_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_Grid_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_lblDescripcion() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_lblDescripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_lblImporteTotal() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_lblImporteTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_ClaveIncorrecta() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_msg_ClaveIncorrecta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_ClienteBloqueado() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_msg_ClienteBloqueado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_ImporteSuperiorAlTotal() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_msg_ImporteSuperiorAlTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_IntroducirClave() As String
            Get
                Return ResourceManager.GetString("frmMovimientoDeFondos_msg_IntroducirClave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeCliente_FormText() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeCliente_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeCliente_lblEntregaACuenta() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeCliente_lblEntregaACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeCliente_lblEntregaACuenta_Segunda() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeCliente_lblEntregaACuenta_Segunda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeCliente_lblPendiente() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeCliente_lblPendiente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_FormText() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteAcciones_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_msg_DocOk() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteAcciones_msg_DocOk", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_msg_NoDetalles() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteAcciones_msg_NoDetalles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnbPedCliCentral() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteAcciones_pnbPedCliCentral", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnbPedRepTienda() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteAcciones_pnbPedRepTienda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnlInfPedCliCentral() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteAcciones_pnlInfPedCliCentral", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnlInfPedRepTienda() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteAcciones_pnlInfPedRepTienda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_ACuenta() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_ACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Fecha() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Fecha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_FormText() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Grid_Col_ACuenta() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Grid_Col_ACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Grid_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Grid_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Grid_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Grid_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Importes() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Importes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_msg_ExcedeACuenta() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_msg_ExcedeACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_msg_ImprimirEtiquetas() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_msg_ImprimirEtiquetas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Observaciones() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Observaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Pendiente() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Pendiente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Total() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteEditarCab_Total", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_FormTextEncargo() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_FormTextEncargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_FormTextPedido() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_FormTextPedido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_FormTextPRT() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_FormTextPRT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Articulo() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Articulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Cantidad() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Cantidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_CantidadPteServir() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_CantidadPteServir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_CantidadServida() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_CantidadServida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Descripcion() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Dto() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Dto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_EntregaACuenta() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_EntregaACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_FechaDoc() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_FechaDoc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_FechaEntrega() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_FechaEntrega", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Nombre() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Nombre", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Numero() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Numero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Precio() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Precio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Situacion() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Situacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Total() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Total", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_AsignarClienteCobros() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_AsignarClienteCobros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_DevolverACuenta() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_DevolverACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_Eliminar() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_Eliminar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_EstanEnReposo() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_EstanEnReposo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_PreguntarEntregaACuenta() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_PreguntarEntregaACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Pedido() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_Pedido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_RetenidoRiesgo() As String
            Get
                Return ResourceManager.GetString("frmPedidoDeClienteSeleccion_RetenidoRiesgo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoReposicionTienda_FormText() As String
            Get
                Return ResourceManager.GetString("frmPedidoReposicionTienda_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_ArticulosNoProveedor() As String
            Get
                Return ResourceManager.GetString("frmPedidoReposicionTienda_msg_ArticulosNoProveedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_CambioCantidad() As String
            Get
                Return ResourceManager.GetString("frmPedidoReposicionTienda_msg_CambioCantidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_ClienteFacturacionIncorrecto() As String
            Get
                Return ResourceManager.GetString("frmPedidoReposicionTienda_msg_ClienteFacturacionIncorrecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_NoClienteFacturacion() As String
            Get
                Return ResourceManager.GetString("frmPedidoReposicionTienda_msg_NoClienteFacturacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPedirHoraControlHorario_lbHora() As String
            Get
                Return ResourceManager.GetString("frmPedirHoraControlHorario_lbHora", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPlantillasImpresion_FormText() As String
            Get
                Return ResourceManager.GetString("frmPlantillasImpresion_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPresupuestos_Aceptado() As String
            Get
                Return ResourceManager.GetString("frmPresupuestos_Aceptado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPresupuestos_FormText() As String
            Get
                Return ResourceManager.GetString("frmPresupuestos_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPresupuestos_msg_Eliminar() As String
            Get
                Return ResourceManager.GetString("frmPresupuestos_msg_Eliminar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPresupuestos_msg_EstanEnReposo() As String
            Get
                Return ResourceManager.GetString("frmPresupuestos_msg_EstanEnReposo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPresupuestos_Presupuesto() As String
            Get
                Return ResourceManager.GetString("frmPresupuestos_Presupuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPresupuestos_PresupuestosAceptados() As String
            Get
                Return ResourceManager.GetString("frmPresupuestos_PresupuestosAceptados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPresupuestos_VentaGenerada() As String
            Get
                Return ResourceManager.GetString("frmPresupuestos_VentaGenerada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmPuntos_msg_PuntosIncorrectos() As String
            Get
                Return ResourceManager.GetString("frmPuntos_msg_PuntosIncorrectos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmRecepcionAlbaranes_DocOrigen() As String
            Get
                Return ResourceManager.GetString("frmRecepcionAlbaranes_DocOrigen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_ArticuloNoExiste() As String
            Get
                Return ResourceManager.GetString("frmRecepcionAlbaranes_msg_ArticuloNoExiste", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_Confirmar() As String
            Get
                Return ResourceManager.GetString("frmRecepcionAlbaranes_msg_Confirmar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_EstanEnReposo() As String
            Get
                Return ResourceManager.GetString("frmRecepcionAlbaranes_msg_EstanEnReposo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_LineasVenta() As String
            Get
                Return ResourceManager.GetString("frmRecepcionAlbaranes_msg_LineasVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_NoConfirmarProvieneCentral() As String
            Get
                Return ResourceManager.GetString("frmRecepcionAlbaranes_msg_NoConfirmarProvieneCentral", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_NoConfirmarVarios() As String
            Get
                Return ResourceManager.GetString("frmRecepcionAlbaranes_msg_NoConfirmarVarios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblBusqueda() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblCodigoDeClienteBusqueda() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblCodigoDeClienteBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblNIFBusqueda() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblNIFBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblNombreBusqueda() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblNombreBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblTelefono1Busqueda() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblTelefono1Busqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_ConsultaAvanzada() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_ConsultaAvanzada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_CP() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_CP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_chkExentoDeIVAFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_chkExentoDeIVAFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_chkRecargoEnElIVAFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_chkRecargoEnElIVAFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_chkVentasConIVAIncluidoFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_chkVentasConIVAIncluidoFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblCodigoDeClienteFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblCodigoDeClienteFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblDomicilioFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblDomicilioFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFaxFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFaxFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFicha() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFichaEdicion() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFichaEdicion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFichaNuevo() As String
            Get
                Return ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFichaNuevo", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
