Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Class RUM
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblFechaInicial() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_lblFechaInicial", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblResumen() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_lblResumen", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_CajaNoExiste() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_CajaNoExiste", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_FechaFinMenorFechaInicio() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_FechaFinMenorFechaInicio", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_FechaFinVacia() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_FechaFinVacia", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_FechaInicioVacia() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_FechaInicioVacia", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_TicketNoExiste() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_TicketNoExiste", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_msg_ZNoExiste() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmConsultaDiarioDeCaja_msg_ZNoExiste", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmControlHorario_HoraEntrada() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmControlHorario_HoraEntrada", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmControlHorario_HoraSalida() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmControlHorario_HoraSalida", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmCrm_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmCrm_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEnviarSMS_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEnviarSMS_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEnviarSMS_msg_ObtenerSaldo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEnviarSMS_msg_ObtenerSaldo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEnviarSMS_msg_TelefonoIncorrecto() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEnviarSMS_msg_TelefonoIncorrecto", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEtiquetasImprimir_EnOfertaPrecioDto() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEtiquetasImprimir_EnOfertaPrecioDto", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEtiquetasImprimir_EntradasDesde() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEtiquetasImprimir_EntradasDesde", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEtiquetasImprimir_EntradasEtiquetas() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEtiquetasImprimir_EntradasEtiquetas", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEtiquetasImprimir_Incorporar() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEtiquetasImprimir_Incorporar", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEtiquetasImprimir_msg_IntroducirImpresiones() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEtiquetasImprimir_msg_IntroducirImpresiones", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEtiquetasImprimir_PreciosCambiadosDesde() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEtiquetasImprimir_PreciosCambiadosDesde", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmEtiquetasImprimir_StockEtiquetas() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmEtiquetasImprimir_StockEtiquetas", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmHistoricoMovimientos_msg_AlmacenInexistente() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmHistoricoMovimientos_msg_AlmacenInexistente", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmHistoricoMovimientos_Text() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmHistoricoMovimientos_Text", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Base() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Base", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Cabecera() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Cabecera", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Caja() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Caja", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_msg_Aviso() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_msg_Aviso", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_msg_ErrorAbriendoEmpresa() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_msg_ErrorAbriendoEmpresa", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_msg_TiendaCaja() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_msg_TiendaCaja", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Password() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Password", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Resolucion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Resolucion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Servidor() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Servidor", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Tienda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Tienda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmINI_Usuario() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmINI_Usuario", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInicioDiaTurno_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInicioDiaTurno_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInicioDiaTurno_Grid_Col_DocumentoDePago() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInicioDiaTurno_Grid_Col_DocumentoDePago", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInicioDiaTurno_Grid_Col_Importe() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInicioDiaTurno_Grid_Col_Importe", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInicioDiaTurno_Grid_Col_ImporteZ() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInicioDiaTurno_Grid_Col_ImporteZ", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInicioDiaTurno_llnDescripcion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInicioDiaTurno_llnDescripcion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInventarios_msg_DescargaInventarioOK() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInventarios_msg_DescargaInventarioOK", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInventarios_msg_EliminarInventario() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInventarios_msg_EliminarInventario", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInventarios_msg_NoDisponible() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInventarios_msg_NoDisponible", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInventarios_msg_Pendientes() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInventarios_msg_Pendientes", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInventariosActualizar_AvisoTotal() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInventariosActualizar_AvisoTotal", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInventariosActualizar_EliminarInv() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInventariosActualizar_EliminarInv", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmInventariosActualizar_EliminarMov() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmInventariosActualizar_EliminarMov", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmListadoExistencias_msg_NoListado() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmListadoExistencias_msg_NoListado", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmListadoExistencias_PCM() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmListadoExistencias_PCM", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmListadoExistencias_PCR() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmListadoExistencias_PCR", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmListadoExistencias_PCS() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmListadoExistencias_PCS", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmListadoExistencias_SinValorar() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmListadoExistencias_SinValorar", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmListadoExistencias_ValoradoPC() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmListadoExistencias_ValoradoPC", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmListadoExistencias_ValoradoPV() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmListadoExistencias_ValoradoPV", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMensajes_BandejaEntrada() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMensajes_BandejaEntrada", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMensajes_BandejaEnviados() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMensajes_BandejaEnviados", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMensajes_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMensajes_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMenu_CambiarDescripcion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMenu_CambiarDescripcion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMenu_CambiarPrecio() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMenu_CambiarPrecio", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMiTienda_Text() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMiTienda_Text", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_AlbaranCliente() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_FormText_AlbaranCliente", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_Cobro() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_FormText_Cobro", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_Pago() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_FormText_Pago", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_FormText_SalidaDeFondos() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_FormText_SalidaDeFondos", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_Grid_Col_DocumentoDePago() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_Grid_Col_DocumentoDePago", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_Grid_Col_Importe() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_Grid_Col_Importe", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_lblDescripcion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_lblDescripcion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_lblImporteTotal() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_lblImporteTotal", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_ClaveIncorrecta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_msg_ClaveIncorrecta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_ClienteBloqueado() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_msg_ClienteBloqueado", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_ImporteSuperiorAlTotal() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_msg_ImporteSuperiorAlTotal", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmMovimientoDeFondos_msg_IntroducirClave() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmMovimientoDeFondos_msg_IntroducirClave", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeCliente_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeCliente_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeCliente_lblEntregaACuenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeCliente_lblEntregaACuenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeCliente_lblEntregaACuenta_Segunda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeCliente_lblEntregaACuenta_Segunda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeCliente_lblPendiente() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeCliente_lblPendiente", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteAcciones_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_msg_DocOk() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteAcciones_msg_DocOk", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_msg_NoDetalles() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteAcciones_msg_NoDetalles", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnbPedCliCentral() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteAcciones_pnbPedCliCentral", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnbPedRepTienda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteAcciones_pnbPedRepTienda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnlInfPedCliCentral() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteAcciones_pnlInfPedCliCentral", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteAcciones_pnlInfPedRepTienda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteAcciones_pnlInfPedRepTienda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_ACuenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_ACuenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Fecha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Fecha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Grid_Col_ACuenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Grid_Col_ACuenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Grid_Col_DocumentoDePago() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Grid_Col_DocumentoDePago", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Grid_Col_Importe() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Grid_Col_Importe", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Importes() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Importes", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_msg_ExcedeACuenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_msg_ExcedeACuenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_msg_ImprimirEtiquetas() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_msg_ImprimirEtiquetas", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Observaciones() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Observaciones", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Pendiente() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Pendiente", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteEditarCab_Total() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteEditarCab_Total", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_FormTextEncargo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_FormTextEncargo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_FormTextPedido() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_FormTextPedido", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_FormTextPRT() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_FormTextPRT", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Articulo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Articulo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Cantidad() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Cantidad", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_CantidadPteServir() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_CantidadPteServir", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_CantidadServida() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_CantidadServida", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Descripcion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Descripcion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Dto() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Dto", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_EntregaACuenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_EntregaACuenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_FechaDoc() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_FechaDoc", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_FechaEntrega() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_FechaEntrega", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Importe() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Importe", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Nombre() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Nombre", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Numero() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Numero", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Precio() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Precio", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Situacion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Situacion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Grid_Col_Total() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Grid_Col_Total", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_AsignarClienteCobros() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_AsignarClienteCobros", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_DevolverACuenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_DevolverACuenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_Eliminar() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_Eliminar", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_EstanEnReposo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_EstanEnReposo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_msg_PreguntarEntregaACuenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_msg_PreguntarEntregaACuenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_Pedido() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_Pedido", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoDeClienteSeleccion_RetenidoRiesgo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoDeClienteSeleccion_RetenidoRiesgo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoReposicionTienda_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoReposicionTienda_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_ArticulosNoProveedor() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoReposicionTienda_msg_ArticulosNoProveedor", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_CambioCantidad() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoReposicionTienda_msg_CambioCantidad", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_ClienteFacturacionIncorrecto() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoReposicionTienda_msg_ClienteFacturacionIncorrecto", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedidoReposicionTienda_msg_NoClienteFacturacion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedidoReposicionTienda_msg_NoClienteFacturacion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPedirHoraControlHorario_lbHora() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPedirHoraControlHorario_lbHora", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPlantillasImpresion_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPlantillasImpresion_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPresupuestos_Aceptado() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPresupuestos_Aceptado", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPresupuestos_FormText() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPresupuestos_FormText", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPresupuestos_msg_Eliminar() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPresupuestos_msg_Eliminar", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPresupuestos_msg_EstanEnReposo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPresupuestos_msg_EstanEnReposo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPresupuestos_Presupuesto() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPresupuestos_Presupuesto", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPresupuestos_PresupuestosAceptados() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPresupuestos_PresupuestosAceptados", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPresupuestos_VentaGenerada() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPresupuestos_VentaGenerada", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmPuntos_msg_PuntosIncorrectos() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmPuntos_msg_PuntosIncorrectos", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmRecepcionAlbaranes_DocOrigen() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmRecepcionAlbaranes_DocOrigen", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_ArticuloNoExiste() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmRecepcionAlbaranes_msg_ArticuloNoExiste", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_Confirmar() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmRecepcionAlbaranes_msg_Confirmar", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_EstanEnReposo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmRecepcionAlbaranes_msg_EstanEnReposo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_LineasVenta() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmRecepcionAlbaranes_msg_LineasVenta", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_NoConfirmarProvieneCentral() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmRecepcionAlbaranes_msg_NoConfirmarProvieneCentral", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmRecepcionAlbaranes_msg_NoConfirmarVarios() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmRecepcionAlbaranes_msg_NoConfirmarVarios", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblBusqueda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblBusqueda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblCodigoDeClienteBusqueda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblCodigoDeClienteBusqueda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblNIFBusqueda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblNIFBusqueda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblNombreBusqueda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblNombreBusqueda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Busqueda_lblTelefono1Busqueda() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Busqueda_lblTelefono1Busqueda", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_ConsultaAvanzada() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_ConsultaAvanzada", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_CP() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_CP", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_chkExentoDeIVAFicha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_chkExentoDeIVAFicha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_chkRecargoEnElIVAFicha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_chkRecargoEnElIVAFicha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_chkVentasConIVAIncluidoFicha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_chkVentasConIVAIncluidoFicha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblCodigoDeClienteFicha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_lblCodigoDeClienteFicha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblDomicilioFicha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_lblDomicilioFicha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFaxFicha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFaxFicha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFicha() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFicha", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFichaEdicion() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFichaEdicion", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmSeleccionClientes_Ficha_lblFichaNuevo() As String
            Get
                Return Global.CynoRex.TPV.Net.My.Resources.RUM.ResourceManager.GetString("frmSeleccionClientes_Ficha_lblFichaNuevo", Global.CynoRex.TPV.Net.My.Resources.RUM.resourceCulture)
            End Get
        End Property
    End Class
End Namespace
