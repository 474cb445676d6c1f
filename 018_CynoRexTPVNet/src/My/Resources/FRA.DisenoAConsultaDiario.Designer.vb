Namespace My.Resources

    Partial Friend Class FRA

        Friend Shared ReadOnly Property Diseño_Teclado() As String
            Get
                Return ResourceManager.GetString("Diseño_Teclado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_TextoNSerie() As String
            Get
                Return ResourceManager.GetString("Diseño_TextoNSerie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_TipoEst() As String
            Get
                Return ResourceManager.GetString("Diseño_TipoEst", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_TotalEnPie() As String
            Get
                Return ResourceManager.GetString("Diseño_TotalEnPie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_UsarColores() As String
            Get
                Return ResourceManager.GetString("Diseño_UsarColores", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Valentin() As String
            Get
                Return ResourceManager.GetString("Diseño_Valentin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Valor() As String
            Get
                Return ResourceManager.GetString("Diseño_Valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Vendedores_ALI() As String
            Get
                Return ResourceManager.GetString("Diseño_Vendedores_ALI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Vendedores_CONF() As String
            Get
                Return ResourceManager.GetString("Diseño_Vendedores_CONF", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Vendedores_GEN() As String
            Get
                Return ResourceManager.GetString("Diseño_Vendedores_GEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Vendedores_RES() As String
            Get
                Return ResourceManager.GetString("Diseño_Vendedores_RES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VendedoresComunes() As String
            Get
                Return ResourceManager.GetString("Diseño_VendedoresComunes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VendedoresOtrasTiendas() As String
            Get
                Return ResourceManager.GetString("Diseño_VendedoresOtrasTiendas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VendedorInicio() As String
            Get
                Return ResourceManager.GetString("Diseño_VendedorInicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VendedorPorLinea() As String
            Get
                Return ResourceManager.GetString("Diseño_VendedorPorLinea", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VentaEspera() As String
            Get
                Return ResourceManager.GetString("Diseño_VentaEspera", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VentasVacias() As String
            Get
                Return ResourceManager.GetString("Diseño_VentasVacias", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Verano() As String
            Get
                Return ResourceManager.GetString("Diseño_Verano", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Verde() As String
            Get
                Return ResourceManager.GetString("Diseño_Verde", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VerImagen() As String
            Get
                Return ResourceManager.GetString("Diseño_VerImagen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VerNombreImagen() As String
            Get
                Return ResourceManager.GetString("Diseño_VerNombreImagen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VerPrecioBoton() As String
            Get
                Return ResourceManager.GetString("Diseño_VerPrecioBoton", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VerPromo() As String
            Get
                Return ResourceManager.GetString("Diseño_VerPromo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VerStock() As String
            Get
                Return ResourceManager.GetString("Diseño_VerStock", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VerStockBoton() As String
            Get
                Return ResourceManager.GetString("Diseño_VerStockBoton", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_Vertical() As String
            Get
                Return ResourceManager.GetString("Diseño_Vertical", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VincularVenta() As String
            Get
                Return ResourceManager.GetString("Diseño_VincularVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VisbleEnPanel() As String
            Get
                Return ResourceManager.GetString("Diseño_VisbleEnPanel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Diseño_VisibleEnMenu() As String
            Get
                Return ResourceManager.GetString("Diseño_VisibleEnMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_Autorizacion() As String
            Get
                Return ResourceManager.GetString("Emergencia_Autorizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_Aviso() As String
            Get
                Return ResourceManager.GetString("Emergencia_Aviso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_Conexion() As String
            Get
                Return ResourceManager.GetString("Emergencia_Conexion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_Configuracion() As String
            Get
                Return ResourceManager.GetString("Emergencia_Configuracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_Copia() As String
            Get
                Return ResourceManager.GetString("Emergencia_Copia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_ErrorConexion() As String
            Get
                Return ResourceManager.GetString("Emergencia_ErrorConexion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_ErrorCopia() As String
            Get
                Return ResourceManager.GetString("Emergencia_ErrorCopia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_RealizandoCopia() As String
            Get
                Return ResourceManager.GetString("Emergencia_RealizandoCopia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_RealizarCopia() As String
            Get
                Return ResourceManager.GetString("Emergencia_RealizarCopia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_Servicio() As String
            Get
                Return ResourceManager.GetString("Emergencia_Servicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_SincronizacionOK() As String
            Get
                Return ResourceManager.GetString("Emergencia_SincronizacionOK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_Sincronizando() As String
            Get
                Return ResourceManager.GetString("Emergencia_Sincronizando", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_SistemaHabilitado() As String
            Get
                Return ResourceManager.GetString("Emergencia_SistemaHabilitado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_SustituirCopia() As String
            Get
                Return ResourceManager.GetString("Emergencia_SustituirCopia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Emergencia_WS() As String
            Get
                Return ResourceManager.GetString("Emergencia_WS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error_String_Fatal() As String
            Get
                Return ResourceManager.GetString("Error_String_Fatal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error_String_Form_Text() As String
            Get
                Return ResourceManager.GetString("Error_String_Form_Text", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error_String_Introduccion() As String
            Get
                Return ResourceManager.GetString("Error_String_Introduccion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fidelizacion_msg_NoPuntosNegativos() As String
            Get
                Return ResourceManager.GetString("Fidelizacion_msg_NoPuntosNegativos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_Aceptar() As String
            Get
                Return ResourceManager.GetString("frmAbout_Aceptar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_Actualizar() As String
            Get
                Return ResourceManager.GetString("frmAbout_Actualizar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_Advertencia() As String
            Get
                Return ResourceManager.GetString("frmAbout_Advertencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_Autorizacion() As String
            Get
                Return ResourceManager.GetString("frmAbout_Autorizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_ConlblAutorizaDerechosDeActualizacion() As String
            Get
                Return ResourceManager.GetString("frmAbout_ConlblAutorizaDerechosDeActualizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_Copyright() As String
            Get
                Return ResourceManager.GetString("frmAbout_Copyright", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_FormText() As String
            Get
                Return ResourceManager.GetString("frmAbout_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_Informacion() As String
            Get
                Return ResourceManager.GetString("frmAbout_Informacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_IP() As String
            Get
                Return ResourceManager.GetString("frmAbout_IP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_lblAutorizaNumeroDeRegistro() As String
            Get
                Return ResourceManager.GetString("frmAbout_lblAutorizaNumeroDeRegistro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_lblAutorizaNumeroDeSerie() As String
            Get
                Return ResourceManager.GetString("frmAbout_lblAutorizaNumeroDeSerie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_lblDesarrolladoPor() As String
            Get
                Return ResourceManager.GetString("frmAbout_lblDesarrolladoPor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_SinlblAutorizaDerechosDeActualizacion() As String
            Get
                Return ResourceManager.GetString("frmAbout_SinlblAutorizaDerechosDeActualizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAbout_Web() As String
            Get
                Return ResourceManager.GetString("frmAbout_Web", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_FormText_Declaracion() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_FormText_Declaracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_FormText_Salida() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_FormText_Salida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_FormText_SolamenteDeclaracion() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_FormText_SolamenteDeclaracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridDeclaracion_Col_Cobros() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridDeclaracion_Col_Cobros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridDeclaracion_Col_Declaracion() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridDeclaracion_Col_Declaracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridDeclaracion_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridDeclaracion_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridDeclaracion_Col_Pagos() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridDeclaracion_Col_Pagos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridDeclaracion_Col_SaldoCaja() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridDeclaracion_Col_SaldoCaja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridDeclaracion_Col_SaldoInicial() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridDeclaracion_Col_SaldoInicial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridSalida_Col_AIngresar() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridSalida_Col_AIngresar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridSalida_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridSalida_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_GridSalida_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_GridSalida_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_llnDeclaracionDeFondos() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_llnDeclaracionDeFondos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_llnSalidaDeFondos() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_llnSalidaDeFondos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_msg_DiferenciasEnDeclaracion() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_msg_DiferenciasEnDeclaracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_msg_DiferenciasEnDeclaracionSolamente() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_msg_DiferenciasEnDeclaracionSolamente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_msg_HacerDeclaracionDeFondos() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_msg_HacerDeclaracionDeFondos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_msg_ImportesDiferentes() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_msg_ImportesDiferentes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_msg_VentasPendientes() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_msg_VentasPendientes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_nbiDeclaracion() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_nbiDeclaracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_nbiSalida() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_nbiSalida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArqueoOCierreDeCaja_pnbMonedas() As String
            Get
                Return ResourceManager.GetString("frmArqueoOCierreDeCaja_pnbMonedas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_BtVerMov() As String
            Get
                Return ResourceManager.GetString("frmArticulos_BtVerMov", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblCodigoDeArticuloBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblCodigoDeArticuloBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblDescripcionArticuloBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblDescripcionArticuloBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblFabricanteBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblFabricanteBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblFamiliaBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblFamiliaBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblMarcaBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblMarcaBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblSubFamiliaBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblSubFamiliaBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Busqueda_lblTemporadaBusqueda() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Busqueda_lblTemporadaBusqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_Grid_Col_CodigoDeAlmacen() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_Grid_Col_CodigoDeAlmacen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_Grid_Col_NombreDelAlmacen() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_Grid_Col_NombreDelAlmacen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_Grid_Col_PendienteRecibir() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_Grid_Col_PendienteRecibir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_Grid_Col_PendienteServir() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_Grid_Col_PendienteServir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_Grid_Col_StockReal() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_Grid_Col_StockReal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_Grid_Col_StockReservado() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_Grid_Col_StockReservado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblCodigoDeArticuloFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblCodigoDeArticuloFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblCodigoDeProveedorFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblCodigoDeProveedorFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblDescripcionFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblDescripcionFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblFabricanteFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblFabricanteFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblFamiliaFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblFamiliaFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblMarcaFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblMarcaFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblPorDescuentoFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblPorDescuentoFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblPrecioDivisa1Ficha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblPrecioDivisa1Ficha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblPrecioDivisaFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblPrecioDivisaFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblSubfamiliaFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblSubfamiliaFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblTemporadaFicha() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblTemporadaFicha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_lblUbicacion() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_lblUbicacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_llnImagen() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_llnImagen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Ficha_llnStocks() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Ficha_llnStocks", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_FormText() As String
            Get
                Return ResourceManager.GetString("frmArticulos_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_lblPromocion() As String
            Get
                Return ResourceManager.GetString("frmArticulos_lblPromocion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_Grid_Col_CodigoArticulo() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_Grid_Col_CodigoArticulo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_Grid_Col_Descripcion() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_Grid_Col_Descripcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_Grid_Col_Familia() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_Grid_Col_Familia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_Grid_Col_PendienteRecibir() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_Grid_Col_PendienteRecibir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_Grid_Col_Precio() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_Grid_Col_Precio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_Grid_Col_Promocion() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_Grid_Col_Promocion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_Grid_Col_Stock() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_Grid_Col_Stock", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Lista_lblLista() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Lista_lblLista", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_msg_ArticuloNoEnCentral() As String
            Get
                Return ResourceManager.GetString("frmArticulos_msg_ArticuloNoEnCentral", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_msg_NoHayDatos() As String
            Get
                Return ResourceManager.GetString("frmArticulos_msg_NoHayDatos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulos_Regalo() As String
            Get
                Return ResourceManager.GetString("frmArticulos_Regalo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmArticulosFoto_FormText() As String
            Get
                Return ResourceManager.GetString("frmArticulosFoto_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmAvisoSincronizando_msg_DemasiadosRegistros() As String
            Get
                Return ResourceManager.GetString("frmAvisoSincronizando_msg_DemasiadosRegistros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_DescripcionPagoEntregaACuenta() As String
            Get
                Return ResourceManager.GetString("frmCobrar_DescripcionPagoEntregaACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_ErrorFormaPago() As String
            Get
                Return ResourceManager.GetString("frmCobrar_ErrorFormaPago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_FormText() As String
            Get
                Return ResourceManager.GetString("frmCobrar_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_Grid_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmCobrar_Grid_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_Grid_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmCobrar_Grid_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_lblCambio() As String
            Get
                Return ResourceManager.GetString("frmCobrar_lblCambio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_lblImporte() As String
            Get
                Return ResourceManager.GetString("frmCobrar_lblImporte", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_AccionNoPermitidaEnEncargo() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_AccionNoPermitidaEnEncargo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_AccionNoPermitidaEnPresupuesto() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_AccionNoPermitidaEnPresupuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_ACuentaSobrepasado() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_ACuentaSobrepasado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_AvisoACuenta() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_AvisoACuenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_CambioMaximoSuperado() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_CambioMaximoSuperado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_CambioNegativo() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_CambioNegativo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_CambioPositivo() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_CambioPositivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_ClienteHabitualFPIncorrecta() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_ClienteHabitualFPIncorrecta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_ErrorLectorTarjetas() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_ErrorLectorTarjetas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_FormaPagoIncorrecta() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_FormaPagoIncorrecta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_NoRecibos() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_NoRecibos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmCobrar_msg_PreguntarSiEmitirVale() As String
            Get
                Return ResourceManager.GetString("frmCobrar_msg_PreguntarSiEmitirVale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_FormText() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_Cobros() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_Cobros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_Concepto() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_Concepto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_Fecha() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_Fecha", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_Importe() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_Importe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_Pagos() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_Pagos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_Posicion() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_Posicion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridDetalle_Col_PosicionCinta() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridDetalle_Col_PosicionCinta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridResumen_Col_Cobros() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridResumen_Col_Cobros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridResumen_Col_DocumentoDePago() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridResumen_Col_DocumentoDePago", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridResumen_Col_Inicio() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridResumen_Col_Inicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridResumen_Col_Pagos() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridResumen_Col_Pagos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_GridResumen_Col_Saldo() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_GridResumen_Col_Saldo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblBuscar() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_lblBuscar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblCaja() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_lblCaja", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblConcepto() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_lblConcepto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblDetalle() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_lblDetalle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property frmConsultaDiarioDeCaja_lblFechaFinal() As String
            Get
                Return ResourceManager.GetString("frmConsultaDiarioDeCaja_lblFechaFinal", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
