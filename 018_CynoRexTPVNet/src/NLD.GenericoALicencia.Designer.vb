Partial Friend Class NLD

    Friend Shared ReadOnly Property Generico_msg_FacturaTicketSignoCambiado() As String
        Get
            Return ResourceManager.GetString("Generico_msg_FacturaTicketSignoCambiado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_FalloConexionWeb() As String
        Get
            Return ResourceManager.GetString("Generico_msg_FalloConexionWeb", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_FalloConexionWeb1() As String
        Get
            Return ResourceManager.GetString("Generico_msg_FalloConexionWeb1", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_FechaIncorrecta() As String
        Get
            Return ResourceManager.GetString("Generico_msg_FechaIncorrecta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_ImporteMinimo() As String
        Get
            Return ResourceManager.GetString("Generico_msg_ImporteMinimo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_ImporteValesDifTotal() As String
        Get
            Return ResourceManager.GetString("Generico_msg_ImporteValesDifTotal", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_ImpresoraNoPreparada() As String
        Get
            Return ResourceManager.GetString("Generico_msg_ImpresoraNoPreparada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_Imprimir() As String
        Get
            Return ResourceManager.GetString("Generico_msg_Imprimir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_ImprimirDetallePed() As String
        Get
            Return ResourceManager.GetString("Generico_msg_ImprimirDetallePed", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_ImprimirEncargo() As String
        Get
            Return ResourceManager.GetString("Generico_msg_ImprimirEncargo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_ImprimirOPOS() As String
        Get
            Return ResourceManager.GetString("Generico_msg_ImprimirOPOS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_ImprimirTicketSV() As String
        Get
            Return ResourceManager.GetString("Generico_msg_ImprimirTicketSV", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_Informacion() As String
        Get
            Return ResourceManager.GetString("Generico_msg_Informacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_InfWS() As String
        Get
            Return ResourceManager.GetString("Generico_msg_InfWS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_InfWSOcupado() As String
        Get
            Return ResourceManager.GetString("Generico_msg_InfWSOcupado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_IniciarTpvPerifericos() As String
        Get
            Return ResourceManager.GetString("Generico_msg_IniciarTpvPerifericos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_LanzarVgeCOM() As String
        Get
            Return ResourceManager.GetString("Generico_msg_LanzarVgeCOM", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_MarcadaHora() As String
        Get
            Return ResourceManager.GetString("Generico_msg_MarcadaHora", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_MensajeEnviando() As String
        Get
            Return ResourceManager.GetString("Generico_msg_MensajeEnviando", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_MesasVacias() As String
        Get
            Return ResourceManager.GetString("Generico_msg_MesasVacias", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_NoAlmacenes() As String
        Get
            Return ResourceManager.GetString("Generico_msg_NoAlmacenes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_NoEsNecesarioActualizar() As String
        Get
            Return ResourceManager.GetString("Generico_msg_NoEsNecesarioActualizar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_NoExistencias() As String
        Get
            Return ResourceManager.GetString("Generico_msg_NoExistencias", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_NoImpresora() As String
        Get
            Return ResourceManager.GetString("Generico_msg_NoImpresora", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_NoStock() As String
        Get
            Return ResourceManager.GetString("Generico_msg_NoStock", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_NoVgeComunicaciones() As String
        Get
            Return ResourceManager.GetString("Generico_msg_NoVgeComunicaciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_SydeRelBloqueado() As String
        Get
            Return ResourceManager.GetString("Generico_msg_SydeRelBloqueado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_OPOS() As String
        Get
            Return ResourceManager.GetString("Generico_msg_OPOS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_PermisosMarcaje() As String
        Get
            Return ResourceManager.GetString("Generico_msg_PermisosMarcaje", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_PesoEnTicket() As String
        Get
            Return ResourceManager.GetString("Generico_msg_PesoEnTicket", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_PremiumEnCurso() As String
        Get
            Return ResourceManager.GetString("Generico_msg_PremiumEnCurso", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_PuntosNoOnline() As String
        Get
            Return ResourceManager.GetString("Generico_msg_PuntosNoOnline", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_RegistrosPendientes() As String
        Get
            Return ResourceManager.GetString("Generico_msg_RegistrosPendientes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_SeleccionarMercancia() As String
        Get
            Return ResourceManager.GetString("Generico_msg_SeleccionarMercancia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_SincronizarAhora() As String
        Get
            Return ResourceManager.GetString("Generico_msg_SincronizarAhora", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_SoloUsuariosPremium() As String
        Get
            Return ResourceManager.GetString("Generico_msg_SoloUsuariosPremium", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_SuperadasTransacciones() As String
        Get
            Return ResourceManager.GetString("Generico_msg_SuperadasTransacciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_SuperadoMaxFilas() As String
        Get
            Return ResourceManager.GetString("Generico_msg_SuperadoMaxFilas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_SuperadosSuplementos() As String
        Get
            Return ResourceManager.GetString("Generico_msg_SuperadosSuplementos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_TurnoEntradaRepetido() As String
        Get
            Return ResourceManager.GetString("Generico_msg_TurnoEntradaRepetido", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_TurnoSalidaRepetido() As String
        Get
            Return ResourceManager.GetString("Generico_msg_TurnoSalidaRepetido", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_VersionCentralWS() As String
        Get
            Return ResourceManager.GetString("Generico_msg_VersionCentralWS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_VersionTiendaWS() As String
        Get
            Return ResourceManager.GetString("Generico_msg_VersionTiendaWS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_msg_VgeNoEncontrado() As String
        Get
            Return ResourceManager.GetString("Generico_msg_VgeNoEncontrado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_N() As String
        Get
            Return ResourceManager.GetString("Generico_N", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NCliente() As String
        Get
            Return ResourceManager.GetString("Generico_NCliente", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NecesitoAyuda() As String
        Get
            Return ResourceManager.GetString("Generico_NecesitoAyuda", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NIF() As String
        Get
            Return ResourceManager.GetString("Generico_NIF", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NImpresiones() As String
        Get
            Return ResourceManager.GetString("Generico_NImpresiones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NLineas() As String
        Get
            Return ResourceManager.GetString("Generico_NLineas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_No() As String
        Get
            Return ResourceManager.GetString("Generico_No", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NoIncluirImpuestos() As String
        Get
            Return ResourceManager.GetString("Generico_NoIncluirImpuestos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Nombre() As String
        Get
            Return ResourceManager.GetString("Generico_Nombre", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NoSaldo() As String
        Get
            Return ResourceManager.GetString("Generico_NoSaldo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Notas() As String
        Get
            Return ResourceManager.GetString("Generico_Notas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_NPedido() As String
        Get
            Return ResourceManager.GetString("Generico_NPedido", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Numero() As String
        Get
            Return ResourceManager.GetString("Generico_Numero", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Observaciones() As String
        Get
            Return ResourceManager.GetString("Generico_Observaciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Operacion() As String
        Get
            Return ResourceManager.GetString("Generico_Operacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Operaciones() As String
        Get
            Return ResourceManager.GetString("Generico_Operaciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_OperacionesFamilia() As String
        Get
            Return ResourceManager.GetString("Generico_OperacionesFamilia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_OperacionesPorConcepto() As String
        Get
            Return ResourceManager.GetString("Generico_OperacionesPorConcepto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_OperacionesPorVendedor() As String
        Get
            Return ResourceManager.GetString("Generico_OperacionesPorVendedor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Optimizar() As String
        Get
            Return ResourceManager.GetString("Generico_Optimizar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Pag() As String
        Get
            Return ResourceManager.GetString("Generico_Pag", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Pagados() As String
        Get
            Return ResourceManager.GetString("Generico_Pagados", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Pagina() As String
        Get
            Return ResourceManager.GetString("Generico_Pagina", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Pagos() As String
        Get
            Return ResourceManager.GetString("Generico_Pagos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Para() As String
        Get
            Return ResourceManager.GetString("Generico_Para", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Parcial() As String
        Get
            Return ResourceManager.GetString("Generico_Parcial", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Pedida() As String
        Get
            Return ResourceManager.GetString("Generico_Pedida", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Pedido() As String
        Get
            Return ResourceManager.GetString("Generico_Pedido", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PedidoClienteCentral() As String
        Get
            Return ResourceManager.GetString("Generico_PedidoClienteCentral", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PedidoN() As String
        Get
            Return ResourceManager.GetString("Generico_PedidoN", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PedidoReposicionTienda() As String
        Get
            Return ResourceManager.GetString("Generico_PedidoReposicionTienda", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Pendiente() As String
        Get
            Return ResourceManager.GetString("Generico_Pendiente", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PeriodoVentas() As String
        Get
            Return ResourceManager.GetString("Generico_PeriodoVentas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PersonaContacto() As String
        Get
            Return ResourceManager.GetString("Generico_PersonaContacto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Personalizado() As String
        Get
            Return ResourceManager.GetString("Generico_Personalizado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbAceptar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbAceptar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbAnterior() As String
        Get
            Return ResourceManager.GetString("Generico_pnbAnterior", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbAvPag() As String
        Get
            Return ResourceManager.GetString("Generico_pnbAvPag", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbBorrar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbBorrar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbBuscar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbBuscar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbCancelar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbCancelar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbConfirmar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbConfirmar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbDetalle() As String
        Get
            Return ResourceManager.GetString("Generico_pnbDetalle", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbEditar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbEditar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbEntrada() As String
        Get
            Return ResourceManager.GetString("Generico_pnbEntrada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbFicha() As String
        Get
            Return ResourceManager.GetString("Generico_pnbFicha", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbGenerar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbGenerar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbImprimir() As String
        Get
            Return ResourceManager.GetString("Generico_pnbImprimir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbImprimirDetalle() As String
        Get
            Return ResourceManager.GetString("Generico_pnbImprimirDetalle", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbImprimirResumen() As String
        Get
            Return ResourceManager.GetString("Generico_pnbImprimirResumen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbLista() As String
        Get
            Return ResourceManager.GetString("Generico_pnbLista", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbModificar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbModificar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbNuevo() As String
        Get
            Return ResourceManager.GetString("Generico_pnbNuevo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbPuntos() As String
        Get
            Return ResourceManager.GetString("Generico_pnbPuntos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbRecibos() As String
        Get
            Return ResourceManager.GetString("Generico_pnbRecibos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbReconstruir() As String
        Get
            Return ResourceManager.GetString("Generico_pnbReconstruir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbRecuperarTicket() As String
        Get
            Return ResourceManager.GetString("Generico_pnbRecuperarTicket", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbRecuperarTicketNegativo() As String
        Get
            Return ResourceManager.GetString("Generico_pnbRecuperarTicketNegativo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbRedondeo() As String
        Get
            Return ResourceManager.GetString("Generico_pnbRedondeo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbRefrescar() As String
        Get
            Return ResourceManager.GetString("Generico_pnbRefrescar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbRePag() As String
        Get
            Return ResourceManager.GetString("Generico_pnbRePag", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbResumen() As String
        Get
            Return ResourceManager.GetString("Generico_pnbResumen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbSalida() As String
        Get
            Return ResourceManager.GetString("Generico_pnbSalida", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbSalir() As String
        Get
            Return ResourceManager.GetString("Generico_pnbSalir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbSiguiente() As String
        Get
            Return ResourceManager.GetString("Generico_pnbSiguiente", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_pnbVerDocumento() As String
        Get
            Return ResourceManager.GetString("Generico_pnbVerDocumento", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Poblacion() As String
        Get
            Return ResourceManager.GetString("Generico_Poblacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Portes() As String
        Get
            Return ResourceManager.GetString("Generico_Portes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Posicion() As String
        Get
            Return ResourceManager.GetString("Generico_Posicion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PrecioAnterior() As String
        Get
            Return ResourceManager.GetString("Generico_PrecioAnterior", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PrecioOferta() As String
        Get
            Return ResourceManager.GetString("Generico_PrecioOferta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PreciosDiferentes() As String
        Get
            Return ResourceManager.GetString("Generico_PreciosDiferentes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PrecioVenta() As String
        Get
            Return ResourceManager.GetString("Generico_PrecioVenta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Programa() As String
        Get
            Return ResourceManager.GetString("Generico_Programa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PromocionesDestacadas() As String
        Get
            Return ResourceManager.GetString("Generico_PromocionesDestacadas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Proporcional() As String
        Get
            Return ResourceManager.GetString("Generico_Proporcional", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Proveedor() As String
        Get
            Return ResourceManager.GetString("Generico_Proveedor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PteRecibir() As String
        Get
            Return ResourceManager.GetString("Generico_PteRecibir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PteServir() As String
        Get
            Return ResourceManager.GetString("Generico_PteServir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Puerta() As String
        Get
            Return ResourceManager.GetString("Generico_Puerta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Puntos() As String
        Get
            Return ResourceManager.GetString("Generico_Puntos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PuntosAcumulados() As String
        Get
            Return ResourceManager.GetString("Generico_PuntosAcumulados", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PuntosDescontar() As String
        Get
            Return ResourceManager.GetString("Generico_PuntosDescontar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PuntosDisponibles() As String
        Get
            Return ResourceManager.GetString("Generico_PuntosDisponibles", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PuntosMaxDescontar() As String
        Get
            Return ResourceManager.GetString("Generico_PuntosMaxDescontar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_PuntosVenta() As String
        Get
            Return ResourceManager.GetString("Generico_PuntosVenta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Quitar() As String
        Get
            Return ResourceManager.GetString("Generico_Quitar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Recargo() As String
        Get
            Return ResourceManager.GetString("Generico_Recargo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Recepcion() As String
        Get
            Return ResourceManager.GetString("Generico_Recepcion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Recibido() As String
        Get
            Return ResourceManager.GetString("Generico_Recibido", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_RecibirVale() As String
        Get
            Return ResourceManager.GetString("Generico_RecibirVale", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Referencia() As String
        Get
            Return ResourceManager.GetString("Generico_Referencia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Remite() As String
        Get
            Return ResourceManager.GetString("Generico_Remite", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_ReservaArticulo() As String
        Get
            Return ResourceManager.GetString("Generico_ReservaArticulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Responder() As String
        Get
            Return ResourceManager.GetString("Generico_Responder", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Rotativo() As String
        Get
            Return ResourceManager.GetString("Generico_Rotativo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Saldo() As String
        Get
            Return ResourceManager.GetString("Generico_Saldo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Seccion() As String
        Get
            Return ResourceManager.GetString("Generico_Seccion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SeleccionarTodo() As String
        Get
            Return ResourceManager.GetString("Generico_SeleccionarTodo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SeleccionMultiple() As String
        Get
            Return ResourceManager.GetString("Generico_SeleccionMultiple", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SemanaActual() As String
        Get
            Return ResourceManager.GetString("Generico_SemanaActual", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Separar() As String
        Get
            Return ResourceManager.GetString("Generico_Separar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SepararCuentas() As String
        Get
            Return ResourceManager.GetString("Generico_SepararCuentas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Serie() As String
        Get
            Return ResourceManager.GetString("Generico_Serie", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SesionesAbiertas() As String
        Get
            Return ResourceManager.GetString("Generico_SesionesAbiertas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Si() As String
        Get
            Return ResourceManager.GetString("Generico_Si", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Sincronizar() As String
        Get
            Return ResourceManager.GetString("Generico_Sincronizar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SincronizarAhora() As String
        Get
            Return ResourceManager.GetString("Generico_SincronizarAhora", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SinNumero() As String
        Get
            Return ResourceManager.GetString("Generico_SinNumero", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SinValorar() As String
        Get
            Return ResourceManager.GetString("Generico_SinValorar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SobreVentas() As String
        Get
            Return ResourceManager.GetString("Generico_SobreVentas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SolicitarReserva() As String
        Get
            Return ResourceManager.GetString("Generico_SolicitarReserva", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SoloPremium() As String
        Get
            Return ResourceManager.GetString("Generico_SoloPremium", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Subfamilia() As String
        Get
            Return ResourceManager.GetString("Generico_Subfamilia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_SuPedido() As String
        Get
            Return ResourceManager.GetString("Generico_SuPedido", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Superavit() As String
        Get
            Return ResourceManager.GetString("Generico_Superavit", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Talla() As String
        Get
            Return ResourceManager.GetString("Generico_Talla", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_TambienImprimir() As String
        Get
            Return ResourceManager.GetString("Generico_TambienImprimir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Tarifa() As String
        Get
            Return ResourceManager.GetString("Generico_Tarifa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_TarjetaFidelizacion() As String
        Get
            Return ResourceManager.GetString("Generico_TarjetaFidelizacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Telefono() As String
        Get
            Return ResourceManager.GetString("Generico_Telefono", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Ticket() As String
        Get
            Return ResourceManager.GetString("Generico_Ticket", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_TicketMedio() As String
        Get
            Return ResourceManager.GetString("Generico_TicketMedio", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Tienda() As String
        Get
            Return ResourceManager.GetString("Generico_Tienda", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Tipo() As String
        Get
            Return ResourceManager.GetString("Generico_Tipo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Todos() As String
        Get
            Return ResourceManager.GetString("Generico_Todos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Total() As String
        Get
            Return ResourceManager.GetString("Generico_Total", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_TotalBruto() As String
        Get
            Return ResourceManager.GetString("Generico_TotalBruto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_TotalTickets() As String
        Get
            Return ResourceManager.GetString("Generico_TotalTickets", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_TotalUnidades() As String
        Get
            Return ResourceManager.GetString("Generico_TotalUnidades", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Transacciones() As String
        Get
            Return ResourceManager.GetString("Generico_Transacciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Traspasar() As String
        Get
            Return ResourceManager.GetString("Generico_Traspasar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_TratarStock() As String
        Get
            Return ResourceManager.GetString("Generico_TratarStock", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_UAño() As String
        Get
            Return ResourceManager.GetString("Generico_UAño", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_UDosDias() As String
        Get
            Return ResourceManager.GetString("Generico_UDosDias", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_UMes() As String
        Get
            Return ResourceManager.GetString("Generico_UMes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Unir() As String
        Get
            Return ResourceManager.GetString("Generico_Unir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_UQuincena() As String
        Get
            Return ResourceManager.GetString("Generico_UQuincena", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_USemana() As String
        Get
            Return ResourceManager.GetString("Generico_USemana", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_UTresDias() As String
        Get
            Return ResourceManager.GetString("Generico_UTresDias", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_UTrimestre() As String
        Get
            Return ResourceManager.GetString("Generico_UTrimestre", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vale() As String
        Get
            Return ResourceManager.GetString("Generico_Vale", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vales() As String
        Get
            Return ResourceManager.GetString("Generico_Vales", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Valorado() As String
        Get
            Return ResourceManager.GetString("Generico_Valorado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_ValoradoA() As String
        Get
            Return ResourceManager.GetString("Generico_ValoradoA", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vencimiento() As String
        Get
            Return ResourceManager.GetString("Generico_Vencimiento", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vendedor_ALI() As String
        Get
            Return ResourceManager.GetString("Generico_Vendedor_ALI", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vendedor_CONF() As String
        Get
            Return ResourceManager.GetString("Generico_Vendedor_CONF", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vendedor_GEN() As String
        Get
            Return ResourceManager.GetString("Generico_Vendedor_GEN", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vendedor_RES() As String
        Get
            Return ResourceManager.GetString("Generico_Vendedor_RES", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Vender() As String
        Get
            Return ResourceManager.GetString("Generico_Vender", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Ventas() As String
        Get
            Return ResourceManager.GetString("Generico_Ventas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_VentasPorArticulo() As String
        Get
            Return ResourceManager.GetString("Generico_VentasPorArticulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Ver() As String
        Get
            Return ResourceManager.GetString("Generico_Ver", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_VerLogComunicaciones() As String
        Get
            Return ResourceManager.GetString("Generico_VerLogComunicaciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_Web() As String
        Get
            Return ResourceManager.GetString("Generico_Web", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_WSKO() As String
        Get
            Return ResourceManager.GetString("Generico_WSKO", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Generico_WSOK() As String
        Get
            Return ResourceManager.GetString("Generico_WSOK", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_DerechosAct() As String
        Get
            Return ResourceManager.GetString("Licencia_DerechosAct", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_Actualizaciones() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_Actualizaciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_AvisoDias() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_AvisoDias", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_CerrarSesion() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_CerrarSesion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_ClaveIncorrecta() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_ClaveIncorrecta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_ConexionServer() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_ConexionServer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_ContratoCaducado() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_ContratoCaducado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_ContratoNoVigente() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_ContratoNoVigente", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_CuentaNoActivada() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_CuentaNoActivada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Licencia_msg_ErrorRegistro() As String
        Get
            Return ResourceManager.GetString("Licencia_msg_ErrorRegistro", resourceCulture)
        End Get
    End Property
End Class
