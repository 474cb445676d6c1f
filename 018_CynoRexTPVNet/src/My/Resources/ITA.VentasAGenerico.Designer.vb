Namespace My.Resources

    Partial Friend Class ITA

        Friend Shared ReadOnly Property frmVentas_msg_PrecioMaxSuperado() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_PrecioMaxSuperado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_RecepcionarAlbaranes() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_RecepcionarAlbaranes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_RecepcionarAlbaranesVarios() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_RecepcionarAlbaranesVarios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_SesionCerrada() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_SesionCerrada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_SesionWebCerrada() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_SesionWebCerrada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_Ticket() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_Ticket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_UnidadesCaja() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_UnidadesCaja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_VentaConLineas() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_VentaConLineas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_msg_VerMensajes() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_VerMensajes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_NumeroSerie() As String
            Get
                Return ResourceManager.GetString("frmVentas_NumeroSerie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_String_Cliente() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Cliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_String_Devueltas() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Devueltas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_String_Familia() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Familia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_String_Lineas() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Lineas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_String_UltimoTicket() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_UltimoTicket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_String_Unidades() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Unidades", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmVentas_String_Vendedor() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Vendedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property General_Anulacion() As String
            Get
                Return ResourceManager.GetString("General_Anulacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AccederEmpresaSydeRel() As String
            Get
                Return ResourceManager.GetString("Generico_AccederEmpresaSydeRel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Acceso() As String
            Get
                Return ResourceManager.GetString("Generico_Acceso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Actualizar() As String
            Get
                Return ResourceManager.GetString("Generico_Actualizar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ActualizarPremium() As String
            Get
                Return ResourceManager.GetString("Generico_ActualizarPremium", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ACuenta() As String
            Get
                Return ResourceManager.GetString("Generico_ACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AdvertenciaConfidialidad() As String
            Get
                Return ResourceManager.GetString("Generico_AdvertenciaConfidialidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AgenciaTransporte() As String
            Get
                Return ResourceManager.GetString("Generico_AgenciaTransporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AgruparPorFamilias() As String
            Get
                Return ResourceManager.GetString("Generico_AgruparPorFamilias", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Albaran() As String
            Get
                Return ResourceManager.GetString("Generico_Albaran", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AlbaranesRecepcionados() As String
            Get
                Return ResourceManager.GetString("Generico_AlbaranesRecepcionados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AlbaranTraspaso() As String
            Get
                Return ResourceManager.GetString("Generico_AlbaranTraspaso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Almacen() As String
            Get
                Return ResourceManager.GetString("Generico_Almacen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AlmacenOrigen() As String
            Get
                Return ResourceManager.GetString("Generico_AlmacenOrigen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Añadir() As String
            Get
                Return ResourceManager.GetString("Generico_Añadir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AñoActual() As String
            Get
                Return ResourceManager.GetString("Generico_AñoActual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Anulaciones() As String
            Get
                Return ResourceManager.GetString("Generico_Anulaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AnulacionTicket() As String
            Get
                Return ResourceManager.GetString("Generico_AnulacionTicket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Apellidos() As String
            Get
                Return ResourceManager.GetString("Generico_Apellidos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AperturaCajon() As String
            Get
                Return ResourceManager.GetString("Generico_AperturaCajon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ArqueoDeCaja() As String
            Get
                Return ResourceManager.GetString("Generico_ArqueoDeCaja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ArticulosConStock() As String
            Get
                Return ResourceManager.GetString("Generico_ArticulosConStock", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ArticulosNoVendidos() As String
            Get
                Return ResourceManager.GetString("Generico_ArticulosNoVendidos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ArticulosObsoletos() As String
            Get
                Return ResourceManager.GetString("Generico_ArticulosObsoletos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Asunto() As String
            Get
                Return ResourceManager.GetString("Generico_Asunto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_AvisoFavoritos() As String
            Get
                Return ResourceManager.GetString("Generico_AvisoFavoritos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Ayer() As String
            Get
                Return ResourceManager.GetString("Generico_Ayer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Base() As String
            Get
                Return ResourceManager.GetString("Generico_Base", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_BaseImponible() As String
            Get
                Return ResourceManager.GetString("Generico_BaseImponible", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_BotonAbortar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonAbortar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_BotonAceptar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonAceptar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_BotonCancelar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonCancelar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_BotonIgnorar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonIgnorar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_BotonReintentar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonReintentar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Bulto() As String
            Get
                Return ResourceManager.GetString("Generico_Bulto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Bultos() As String
            Get
                Return ResourceManager.GetString("Generico_Bultos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Cajon() As String
            Get
                Return ResourceManager.GetString("Generico_Cajon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CalculandoPromos() As String
            Get
                Return ResourceManager.GetString("Generico_CalculandoPromos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Cambio() As String
            Get
                Return ResourceManager.GetString("Generico_Cambio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CambioEnMesas() As String
            Get
                Return ResourceManager.GetString("Generico_CambioEnMesas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Cantidad() As String
            Get
                Return ResourceManager.GetString("Generico_Cantidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Caracteristicas() As String
            Get
                Return ResourceManager.GetString("Generico_Caracteristicas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CatalogosDiferentes() As String
            Get
                Return ResourceManager.GetString("Generico_CatalogosDiferentes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CCC() As String
            Get
                Return ResourceManager.GetString("Generico_CCC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CierreDia() As String
            Get
                Return ResourceManager.GetString("Generico_CierreDia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CIF() As String
            Get
                Return ResourceManager.GetString("Generico_CIF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Codigo() As String
            Get
                Return ResourceManager.GetString("Generico_Codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CodigoBarras() As String
            Get
                Return ResourceManager.GetString("Generico_CodigoBarras", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CodigoDeArticulo() As String
            Get
                Return ResourceManager.GetString("Generico_CodigoDeArticulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Color() As String
            Get
                Return ResourceManager.GetString("Generico_Color", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Comensales() As String
            Get
                Return ResourceManager.GetString("Generico_Comensales", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ConexionOFF() As String
            Get
                Return ResourceManager.GetString("Generico_ConexionOFF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ConexionON() As String
            Get
                Return ResourceManager.GetString("Generico_ConexionON", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ConexionWS() As String
            Get
                Return ResourceManager.GetString("Generico_ConexionWS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Configuracion() As String
            Get
                Return ResourceManager.GetString("Generico_Configuracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Consultando() As String
            Get
                Return ResourceManager.GetString("Generico_Consultando", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Copia() As String
            Get
                Return ResourceManager.GetString("Generico_Copia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Correcto() As String
            Get
                Return ResourceManager.GetString("Generico_Correcto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CP() As String
            Get
                Return ResourceManager.GetString("Generico_CP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CuotaIva() As String
            Get
                Return ResourceManager.GetString("Generico_CuotaIva", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_CuotaRecargo() As String
            Get
                Return ResourceManager.GetString("Generico_CuotaRecargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DatosEnvio() As String
            Get
                Return ResourceManager.GetString("Generico_DatosEnvio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_De() As String
            Get
                Return ResourceManager.GetString("Generico_De", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Debidos() As String
            Get
                Return ResourceManager.GetString("Generico_Debidos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Deficit() As String
            Get
                Return ResourceManager.GetString("Generico_Deficit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DemasiadoRecibos() As String
            Get
                Return ResourceManager.GetString("Generico_DemasiadoRecibos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Descripcion() As String
            Get
                Return ResourceManager.GetString("Generico_Descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DescuentosPromociones() As String
            Get
                Return ResourceManager.GetString("Generico_DescuentosPromociones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Desde() As String
            Get
                Return ResourceManager.GetString("Generico_Desde", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Deshabilitado() As String
            Get
                Return ResourceManager.GetString("Generico_Deshabilitado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DesSeleccionarTodo() As String
            Get
                Return ResourceManager.GetString("Generico_DesSeleccionarTodo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Destinatario() As String
            Get
                Return ResourceManager.GetString("Generico_Destinatario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Devoluciones() As String
            Get
                Return ResourceManager.GetString("Generico_Devoluciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Dia() As String
            Get
                Return ResourceManager.GetString("Generico_Dia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaPago() As String
            Get
                Return ResourceManager.GetString("Generico_DiaPago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaSemana_1() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaSemana_2() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaSemana_3() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaSemana_4() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaSemana_5() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaSemana_6() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DiaSemana_7() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Disponible() As String
            Get
                Return ResourceManager.GetString("Generico_Disponible", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Domicilio() As String
            Get
                Return ResourceManager.GetString("Generico_Domicilio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Dto() As String
            Get
                Return ResourceManager.GetString("Generico_Dto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_DtoPP() As String
            Get
                Return ResourceManager.GetString("Generico_DtoPP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Dtos() As String
            Get
                Return ResourceManager.GetString("Generico_Dtos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_EditarDocumento() As String
            Get
                Return ResourceManager.GetString("Generico_EditarDocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Email() As String
            Get
                Return ResourceManager.GetString("Generico_Email", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_EmitirVale() As String
            Get
                Return ResourceManager.GetString("Generico_EmitirVale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Empresa() As String
            Get
                Return ResourceManager.GetString("Generico_Empresa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Encargo() As String
            Get
                Return ResourceManager.GetString("Generico_Encargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_EncargosFinalizados() As String
            Get
                Return ResourceManager.GetString("Generico_EncargosFinalizados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Entidad() As String
            Get
                Return ResourceManager.GetString("Generico_Entidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_EntrarEn() As String
            Get
                Return ResourceManager.GetString("Generico_EntrarEn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Entrega() As String
            Get
                Return ResourceManager.GetString("Generico_Entrega", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Enviar() As String
            Get
                Return ResourceManager.GetString("Generico_Enviar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_EnviarSMS() As String
            Get
                Return ResourceManager.GetString("Generico_EnviarSMS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Envio() As String
            Get
                Return ResourceManager.GetString("Generico_Envio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ErrorConexionWS() As String
            Get
                Return ResourceManager.GetString("Generico_ErrorConexionWS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_eTicket() As String
            Get
                Return ResourceManager.GetString("Generico_eTicket", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Etiquetas() As String
            Get
                Return ResourceManager.GetString("Generico_Etiquetas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Existencias() As String
            Get
                Return ResourceManager.GetString("Generico_Existencias", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Extras() As String
            Get
                Return ResourceManager.GetString("Generico_Extras", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Fabricante() As String
            Get
                Return ResourceManager.GetString("Generico_Fabricante", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Factura() As String
            Get
                Return ResourceManager.GetString("Generico_Factura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Facturado() As String
            Get
                Return ResourceManager.GetString("Generico_Facturado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_FacturaSimplificada() As String
            Get
                Return ResourceManager.GetString("Generico_FacturaSimplificada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Familia() As String
            Get
                Return ResourceManager.GetString("Generico_Familia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Favoritos() As String
            Get
                Return ResourceManager.GetString("Generico_Favoritos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Fecha() As String
            Get
                Return ResourceManager.GetString("Generico_Fecha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Filtro() As String
            Get
                Return ResourceManager.GetString("Generico_Filtro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Final() As String
            Get
                Return ResourceManager.GetString("Generico_Final", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Finalizados() As String
            Get
                Return ResourceManager.GetString("Generico_Finalizados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_FormaPago() As String
            Get
                Return ResourceManager.GetString("Generico_FormaPago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ForzarSincronizacion() As String
            Get
                Return ResourceManager.GetString("Generico_ForzarSincronizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Generado() As String
            Get
                Return ResourceManager.GetString("Generico_Generado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_General() As String
            Get
                Return ResourceManager.GetString("Generico_General", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_GenerarTarjeta() As String
            Get
                Return ResourceManager.GetString("Generico_GenerarTarjeta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_GestionArticulos() As String
            Get
                Return ResourceManager.GetString("Generico_GestionArticulos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_GraciasPorSuVisita() As String
            Get
                Return ResourceManager.GetString("Generico_GraciasPorSuVisita", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Habilitado() As String
            Get
                Return ResourceManager.GetString("Generico_Habilitado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Hasta() As String
            Get
                Return ResourceManager.GetString("Generico_Hasta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_HoraFin() As String
            Get
                Return ResourceManager.GetString("Generico_HoraFin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_HoraInicio() As String
            Get
                Return ResourceManager.GetString("Generico_HoraInicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_HorasTarifas() As String
            Get
                Return ResourceManager.GetString("Generico_HorasTarifas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Hoy() As String
            Get
                Return ResourceManager.GetString("Generico_Hoy", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Id() As String
            Get
                Return ResourceManager.GetString("Generico_Id", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Importe() As String
            Get
                Return ResourceManager.GetString("Generico_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Impresion_Copia() As String
            Get
                Return ResourceManager.GetString("Generico_Impresion_Copia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ImprimirPosicion() As String
            Get
                Return ResourceManager.GetString("Generico_ImprimirPosicion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Impuestos() As String
            Get
                Return ResourceManager.GetString("Generico_Impuestos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_IncluirImpuestos() As String
            Get
                Return ResourceManager.GetString("Generico_IncluirImpuestos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Incorporado() As String
            Get
                Return ResourceManager.GetString("Generico_Incorporado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_InformacionAdicional() As String
            Get
                Return ResourceManager.GetString("Generico_InformacionAdicional", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Ingresos() As String
            Get
                Return ResourceManager.GetString("Generico_Ingresos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_IngresosYPagos() As String
            Get
                Return ResourceManager.GetString("Generico_IngresosYPagos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Inicial() As String
            Get
                Return ResourceManager.GetString("Generico_Inicial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_IntroducirNDoc() As String
            Get
                Return ResourceManager.GetString("Generico_IntroducirNDoc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_IntroducirRecibo() As String
            Get
                Return ResourceManager.GetString("Generico_IntroducirRecibo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_IntroducirVale() As String
            Get
                Return ResourceManager.GetString("Generico_IntroducirVale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Inventario() As String
            Get
                Return ResourceManager.GetString("Generico_Inventario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_InventarioTotal() As String
            Get
                Return ResourceManager.GetString("Generico_InventarioTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Invitacion() As String
            Get
                Return ResourceManager.GetString("Generico_Invitacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Iva() As String
            Get
                Return ResourceManager.GetString("Generico_Iva", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_IvaIncluido() As String
            Get
                Return ResourceManager.GetString("Generico_IvaIncluido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Kilos() As String
            Get
                Return ResourceManager.GetString("Generico_Kilos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_LanzarVgeCOM() As String
            Get
                Return ResourceManager.GetString("Generico_LanzarVgeCOM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Lectora() As String
            Get
                Return ResourceManager.GetString("Generico_Lectora", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_LeHaAtendido() As String
            Get
                Return ResourceManager.GetString("Generico_LeHaAtendido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Liberar() As String
            Get
                Return ResourceManager.GetString("Generico_Liberar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Manual() As String
            Get
                Return ResourceManager.GetString("Generico_Manual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Marca() As String
            Get
                Return ResourceManager.GetString("Generico_Marca", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_MasOpciones() As String
            Get
                Return ResourceManager.GetString("Generico_MasOpciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Mensaje() As String
            Get
                Return ResourceManager.GetString("Generico_Mensaje", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Menu() As String
            Get
                Return ResourceManager.GetString("Generico_Menu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_MesActual() As String
            Get
                Return ResourceManager.GetString("Generico_MesActual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_MisDatos() As String
            Get
                Return ResourceManager.GetString("Generico_MisDatos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_MiTienda() As String
            Get
                Return ResourceManager.GetString("Generico_MiTienda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_ModoEmergencia() As String
            Get
                Return ResourceManager.GetString("Generico_ModoEmergencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Moneda() As String
            Get
                Return ResourceManager.GetString("Generico_Moneda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_Mostrar() As String
            Get
                Return ResourceManager.GetString("Generico_Mostrar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_MostrarFamilias() As String
            Get
                Return ResourceManager.GetString("Generico_MostrarFamilias", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ActualizacionBDD() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ActualizacionBDD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ActualizacionTPV() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ActualizacionTPV", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_AnularVenta() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AnularVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ArticuloDescatalogado() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ArticuloDescatalogado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_Aviso() As String
            Get
                Return ResourceManager.GetString("Generico_msg_Aviso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_AvisoCaducidad() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AvisoCaducidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_AvisoPuntos() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AvisoPuntos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_AvisoRegalo() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AvisoRegalo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_BajoMinimos() As String
            Get
                Return ResourceManager.GetString("Generico_msg_BajoMinimos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_BalanzaInestable() As String
            Get
                Return ResourceManager.GetString("Generico_msg_BalanzaInestable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_BorrarLayout() As String
            Get
                Return ResourceManager.GetString("Generico_msg_BorrarLayout", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_CambioAño() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CambioAño", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_CambioContadores() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CambioContadores", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_CancelacionValesACreditos() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CancelacionValesACreditos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_CantidadNoDisponible() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CantidadNoDisponible", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_CentralNoPuedeServir() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CentralNoPuedeServir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ClienteObsoleto() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ClienteObsoleto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_CorreoNoConfigurado() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CorreoNoConfigurado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_DescargarAct() As String
            Get
                Return ResourceManager.GetString("Generico_msg_DescargarAct", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_EjecutablePrevio() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EjecutablePrevio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_EliminarVentas() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EliminarVentas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_EnviandoMensaje() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EnviandoMensaje", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_EnviarDocumento() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EnviarDocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_Error() As String
            Get
                Return ResourceManager.GetString("Generico_msg_Error", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ErrorConexion() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorConexion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ErrorImpresionWS() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorImpresionWS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ErrorImpresoras() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorImpresoras", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ErrorImprimiendo() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorImprimiendo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ErrorInicializandoOPOS() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorInicializandoOPOS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ErrorPuertoImpresora() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorPuertoImpresora", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Generico_msg_ErrorWS() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorWS", resourceCulture)
            End Get
        End Property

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
    End Class
End Namespace
