Namespace My.Resources
    
    Partial Friend Class BUL
        
        '<summary>
        '  Busca una cadena traducida similar a El precio máximo de venta es: {0:#,0.00}.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_PrecioMaxSuperado() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_PrecioMaxSuperado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Introduzca la cantidad y precio recepcionado..
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_RecepcionarAlbaranes() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_RecepcionarAlbaranes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Introduzca la cantidad y precio recepcionado de cada línea..
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_RecepcionarAlbaranesVarios() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_RecepcionarAlbaranesVarios", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a La sesión del TPV se cerrará al mostrar el ticket con cambio. Antes debe completar todos los datos y verificar que los datos del ticket son los correctos antes de imprimirlo..
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_SesionCerrada() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_SesionCerrada", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Muchas gracias por entrar en la tienda web.
        '  
        'Se va a volver a su página inicial..
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_SesionWebCerrada() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_SesionWebCerrada", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ticket Nº:.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_Ticket() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_Ticket", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a El articulo {0} tiene cantidad mayor a una caja.
        '  
        '¿Desea multiplicar por el numero de unidades por caja?
        '  
        ' Más del doble de unidades por cajas:  {1}
        ' Menos la mitad de unidades por cajas: {2}
        '  
        ' Pulse SI para multiplicar por unidades por caja
        '  
        ' Y NO para introducir la cantidad de cajas. .
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_UnidadesCaja() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_UnidadesCaja", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Incluir línea.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_VentaConLineas() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_VentaConLineas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ver mensajes.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_msg_VerMensajes() As String
            Get
                Return ResourceManager.GetString("frmVentas_msg_VerMensajes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a N. Serie.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_NumeroSerie() As String
            Get
                Return ResourceManager.GetString("frmVentas_NumeroSerie", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cliente: .
        '</summary>
        Friend Shared ReadOnly Property frmVentas_String_Cliente() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Cliente", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Devueltas.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_String_Devueltas() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Devueltas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Familia: .
        '</summary>
        Friend Shared ReadOnly Property frmVentas_String_Familia() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Familia", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Líneas.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_String_Lineas() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Lineas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ultimo Ticket.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_String_UltimoTicket() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_UltimoTicket", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Unidades.
        '</summary>
        Friend Shared ReadOnly Property frmVentas_String_Unidades() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Unidades", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Vendedor: .
        '</summary>
        Friend Shared ReadOnly Property frmVentas_String_Vendedor() As String
            Get
                Return ResourceManager.GetString("frmVentas_String_Vendedor", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a IMPRESO ({0}).
        '</summary>
        Friend Shared ReadOnly Property General_Anulacion() As String
            Get
                Return ResourceManager.GetString("General_Anulacion", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a No se ha encontrado ninguna empresa de SydeRel en el puesto. Pruebe a reinstalar el programa..
        '</summary>
        Friend Shared ReadOnly Property Generico_AccederEmpresaSydeRel() As String
            Get
                Return ResourceManager.GetString("Generico_AccederEmpresaSydeRel", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Acceso.
        '</summary>
        Friend Shared ReadOnly Property Generico_Acceso() As String
            Get
                Return ResourceManager.GetString("Generico_Acceso", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Act.
        '</summary>
        Friend Shared ReadOnly Property Generico_Actualizar() As String
            Get
                Return ResourceManager.GetString("Generico_Actualizar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Actualizar.
        '</summary>
        Friend Shared ReadOnly Property Generico_ActualizarPremium() As String
            Get
                Return ResourceManager.GetString("Generico_ActualizarPremium", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a A cuenta.
        '</summary>
        Friend Shared ReadOnly Property Generico_ACuenta() As String
            Get
                Return ResourceManager.GetString("Generico_ACuenta", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Tener acceso a internet durante la ejecución de este proceso. No desconecte mientras se ejecuta..
        '</summary>
        Friend Shared ReadOnly Property Generico_AdvertenciaConfidialidad() As String
            Get
                Return ResourceManager.GetString("Generico_AdvertenciaConfidialidad", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Agencia de Transporte.
        '</summary>
        Friend Shared ReadOnly Property Generico_AgenciaTransporte() As String
            Get
                Return ResourceManager.GetString("Generico_AgenciaTransporte", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Familias.
        '</summary>
        Friend Shared ReadOnly Property Generico_AgruparPorFamilias() As String
            Get
                Return ResourceManager.GetString("Generico_AgruparPorFamilias", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Albarán.
        '</summary>
        Friend Shared ReadOnly Property Generico_Albaran() As String
            Get
                Return ResourceManager.GetString("Generico_Albaran", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Albaranes Recepcionados.
        '</summary>
        Friend Shared ReadOnly Property Generico_AlbaranesRecepcionados() As String
            Get
                Return ResourceManager.GetString("Generico_AlbaranesRecepcionados", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Albarán de Traspaso.
        '</summary>
        Friend Shared ReadOnly Property Generico_AlbaranTraspaso() As String
            Get
                Return ResourceManager.GetString("Generico_AlbaranTraspaso", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Almacen.
        '</summary>
        Friend Shared ReadOnly Property Generico_Almacen() As String
            Get
                Return ResourceManager.GetString("Generico_Almacen", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Almacen Origen.
        '</summary>
        Friend Shared ReadOnly Property Generico_AlmacenOrigen() As String
            Get
                Return ResourceManager.GetString("Generico_AlmacenOrigen", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Añadir.
        '</summary>
        Friend Shared ReadOnly Property Generico_Añadir() As String
            Get
                Return ResourceManager.GetString("Generico_Añadir", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Este Año.
        '</summary>
        Friend Shared ReadOnly Property Generico_AñoActual() As String
            Get
                Return ResourceManager.GetString("Generico_AñoActual", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Anulaciones.
        '</summary>
        Friend Shared ReadOnly Property Generico_Anulaciones() As String
            Get
                Return ResourceManager.GetString("Generico_Anulaciones", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Anulación de Ticket.
        '</summary>
        Friend Shared ReadOnly Property Generico_AnulacionTicket() As String
            Get
                Return ResourceManager.GetString("Generico_AnulacionTicket", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Apellidos.
        '</summary>
        Friend Shared ReadOnly Property Generico_Apellidos() As String
            Get
                Return ResourceManager.GetString("Generico_Apellidos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Apertura de cajon.
        '</summary>
        Friend Shared ReadOnly Property Generico_AperturaCajon() As String
            Get
                Return ResourceManager.GetString("Generico_AperturaCajon", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Arqueo de Caja.
        '</summary>
        Friend Shared ReadOnly Property Generico_ArqueoDeCaja() As String
            Get
                Return ResourceManager.GetString("Generico_ArqueoDeCaja", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Artículos con stock.
        '</summary>
        Friend Shared ReadOnly Property Generico_ArticulosConStock() As String
            Get
                Return ResourceManager.GetString("Generico_ArticulosConStock", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Artículos no vendidos.
        '</summary>
        Friend Shared ReadOnly Property Generico_ArticulosNoVendidos() As String
            Get
                Return ResourceManager.GetString("Generico_ArticulosNoVendidos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Artículos obsoletos.
        '</summary>
        Friend Shared ReadOnly Property Generico_ArticulosObsoletos() As String
            Get
                Return ResourceManager.GetString("Generico_ArticulosObsoletos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Asunto.
        '</summary>
        Friend Shared ReadOnly Property Generico_Asunto() As String
            Get
                Return ResourceManager.GetString("Generico_Asunto", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a ATENCIÓN! Debe iniciar sesión aquí si quiere gestionar sus favoritos..
        '</summary>
        Friend Shared ReadOnly Property Generico_AvisoFavoritos() As String
            Get
                Return ResourceManager.GetString("Generico_AvisoFavoritos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ayer.
        '</summary>
        Friend Shared ReadOnly Property Generico_Ayer() As String
            Get
                Return ResourceManager.GetString("Generico_Ayer", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Base.
        '</summary>
        Friend Shared ReadOnly Property Generico_Base() As String
            Get
                Return ResourceManager.GetString("Generico_Base", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Base Imponible.
        '</summary>
        Friend Shared ReadOnly Property Generico_BaseImponible() As String
            Get
                Return ResourceManager.GetString("Generico_BaseImponible", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Abortar.
        '</summary>
        Friend Shared ReadOnly Property Generico_BotonAbortar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonAbortar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Aceptar.
        '</summary>
        Friend Shared ReadOnly Property Generico_BotonAceptar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonAceptar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cancelar.
        '</summary>
        Friend Shared ReadOnly Property Generico_BotonCancelar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonCancelar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ignorar.
        '</summary>
        Friend Shared ReadOnly Property Generico_BotonIgnorar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonIgnorar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Reintentar.
        '</summary>
        Friend Shared ReadOnly Property Generico_BotonReintentar() As String
            Get
                Return ResourceManager.GetString("Generico_BotonReintentar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Bulto.
        '</summary>
        Friend Shared ReadOnly Property Generico_Bulto() As String
            Get
                Return ResourceManager.GetString("Generico_Bulto", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Bultos.
        '</summary>
        Friend Shared ReadOnly Property Generico_Bultos() As String
            Get
                Return ResourceManager.GetString("Generico_Bultos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cajon.
        '</summary>
        Friend Shared ReadOnly Property Generico_Cajon() As String
            Get
                Return ResourceManager.GetString("Generico_Cajon", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Calculando oferta..
        '</summary>
        Friend Shared ReadOnly Property Generico_CalculandoPromos() As String
            Get
                Return ResourceManager.GetString("Generico_CalculandoPromos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cambio.
        '</summary>
        Friend Shared ReadOnly Property Generico_Cambio() As String
            Get
                Return ResourceManager.GetString("Generico_Cambio", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a ¿Desea copiar {0} a {1}?.
        '</summary>
        Friend Shared ReadOnly Property Generico_CambioEnMesas() As String
            Get
                Return ResourceManager.GetString("Generico_CambioEnMesas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cantidad.
        '</summary>
        Friend Shared ReadOnly Property Generico_Cantidad() As String
            Get
                Return ResourceManager.GetString("Generico_Cantidad", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Características.
        '</summary>
        Friend Shared ReadOnly Property Generico_Caracteristicas() As String
            Get
                Return ResourceManager.GetString("Generico_Caracteristicas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Catálogos distintos..
        '</summary>
        Friend Shared ReadOnly Property Generico_CatalogosDiferentes() As String
            Get
                Return ResourceManager.GetString("Generico_CatalogosDiferentes", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a C.C.C.
        '</summary>
        Friend Shared ReadOnly Property Generico_CCC() As String
            Get
                Return ResourceManager.GetString("Generico_CCC", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cierre por Día.
        '</summary>
        Friend Shared ReadOnly Property Generico_CierreDia() As String
            Get
                Return ResourceManager.GetString("Generico_CierreDia", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a C.I.F..
        '</summary>
        Friend Shared ReadOnly Property Generico_CIF() As String
            Get
                Return ResourceManager.GetString("Generico_CIF", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Código.
        '</summary>
        Friend Shared ReadOnly Property Generico_Codigo() As String
            Get
                Return ResourceManager.GetString("Generico_Codigo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Codigo de Barras.
        '</summary>
        Friend Shared ReadOnly Property Generico_CodigoBarras() As String
            Get
                Return ResourceManager.GetString("Generico_CodigoBarras", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Codigo.
        '</summary>
        Friend Shared ReadOnly Property Generico_CodigoDeArticulo() As String
            Get
                Return ResourceManager.GetString("Generico_CodigoDeArticulo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Color.
        '</summary>
        Friend Shared ReadOnly Property Generico_Color() As String
            Get
                Return ResourceManager.GetString("Generico_Color", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Comensales.
        '</summary>
        Friend Shared ReadOnly Property Generico_Comensales() As String
            Get
                Return ResourceManager.GetString("Generico_Comensales", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Conexión: Off-Line.
        '</summary>
        Friend Shared ReadOnly Property Generico_ConexionOFF() As String
            Get
                Return ResourceManager.GetString("Generico_ConexionOFF", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Conexión: On-Line.
        '</summary>
        Friend Shared ReadOnly Property Generico_ConexionON() As String
            Get
                Return ResourceManager.GetString("Generico_ConexionON", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a ERROR DE INTERCAMBIO DE DATOS EN LAN. CONTACTE CON SU AGENTE..
        '</summary>
        Friend Shared ReadOnly Property Generico_ConexionWS() As String
            Get
                Return ResourceManager.GetString("Generico_ConexionWS", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Configuración.
        '</summary>
        Friend Shared ReadOnly Property Generico_Configuracion() As String
            Get
                Return ResourceManager.GetString("Generico_Configuracion", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Consultando.
        '</summary>
        Friend Shared ReadOnly Property Generico_Consultando() As String
            Get
                Return ResourceManager.GetString("Generico_Consultando", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Copia.
        '</summary>
        Friend Shared ReadOnly Property Generico_Copia() As String
            Get
                Return ResourceManager.GetString("Generico_Copia", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Correcto.
        '</summary>
        Friend Shared ReadOnly Property Generico_Correcto() As String
            Get
                Return ResourceManager.GetString("Generico_Correcto", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Código Postal.
        '</summary>
        Friend Shared ReadOnly Property Generico_CP() As String
            Get
                Return ResourceManager.GetString("Generico_CP", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cuota IVA.
        '</summary>
        Friend Shared ReadOnly Property Generico_CuotaIva() As String
            Get
                Return ResourceManager.GetString("Generico_CuotaIva", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Cuota Recargo.
        '</summary>
        Friend Shared ReadOnly Property Generico_CuotaRecargo() As String
            Get
                Return ResourceManager.GetString("Generico_CuotaRecargo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Datos de Envio.
        '</summary>
        Friend Shared ReadOnly Property Generico_DatosEnvio() As String
            Get
                Return ResourceManager.GetString("Generico_DatosEnvio", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a De.
        '</summary>
        Friend Shared ReadOnly Property Generico_De() As String
            Get
                Return ResourceManager.GetString("Generico_De", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Debidos.
        '</summary>
        Friend Shared ReadOnly Property Generico_Debidos() As String
            Get
                Return ResourceManager.GetString("Generico_Debidos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Déficit.
        '</summary>
        Friend Shared ReadOnly Property Generico_Deficit() As String
            Get
                Return ResourceManager.GetString("Generico_Deficit", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a El vale excede el precio máximo.
        '  
        'No se entrega vuelta.
        '  
        '¿Desea continuar?.
        '</summary>
        Friend Shared ReadOnly Property Generico_DemasiadoRecibos() As String
            Get
                Return ResourceManager.GetString("Generico_DemasiadoRecibos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Descripción.
        '</summary>
        Friend Shared ReadOnly Property Generico_Descripcion() As String
            Get
                Return ResourceManager.GetString("Generico_Descripcion", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Descuentos y Promociones.
        '</summary>
        Friend Shared ReadOnly Property Generico_DescuentosPromociones() As String
            Get
                Return ResourceManager.GetString("Generico_DescuentosPromociones", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Desde.
        '</summary>
        Friend Shared ReadOnly Property Generico_Desde() As String
            Get
                Return ResourceManager.GetString("Generico_Desde", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Deshabilitado.
        '</summary>
        Friend Shared ReadOnly Property Generico_Deshabilitado() As String
            Get
                Return ResourceManager.GetString("Generico_Deshabilitado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Des-Seleccionar Todo.
        '</summary>
        Friend Shared ReadOnly Property Generico_DesSeleccionarTodo() As String
            Get
                Return ResourceManager.GetString("Generico_DesSeleccionarTodo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Destinatario.
        '</summary>
        Friend Shared ReadOnly Property Generico_Destinatario() As String
            Get
                Return ResourceManager.GetString("Generico_Destinatario", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Devoluciones.
        '</summary>
        Friend Shared ReadOnly Property Generico_Devoluciones() As String
            Get
                Return ResourceManager.GetString("Generico_Devoluciones", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Dia.
        '</summary>
        Friend Shared ReadOnly Property Generico_Dia() As String
            Get
                Return ResourceManager.GetString("Generico_Dia", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Dia de Pago.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaPago() As String
            Get
                Return ResourceManager.GetString("Generico_DiaPago", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Lunes.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaSemana_1() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Martes.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaSemana_2() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_2", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Miércoles.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaSemana_3() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_3", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Jueves.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaSemana_4() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_4", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Viernes.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaSemana_5() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_5", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Sábado.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaSemana_6() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_6", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Domingo.
        '</summary>
        Friend Shared ReadOnly Property Generico_DiaSemana_7() As String
            Get
                Return ResourceManager.GetString("Generico_DiaSemana_7", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Disponible.
        '</summary>
        Friend Shared ReadOnly Property Generico_Disponible() As String
            Get
                Return ResourceManager.GetString("Generico_Disponible", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Domicilio.
        '</summary>
        Friend Shared ReadOnly Property Generico_Domicilio() As String
            Get
                Return ResourceManager.GetString("Generico_Domicilio", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Dto.
        '</summary>
        Friend Shared ReadOnly Property Generico_Dto() As String
            Get
                Return ResourceManager.GetString("Generico_Dto", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Dto P.P..
        '</summary>
        Friend Shared ReadOnly Property Generico_DtoPP() As String
            Get
                Return ResourceManager.GetString("Generico_DtoPP", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Dto.
        '</summary>
        Friend Shared ReadOnly Property Generico_Dtos() As String
            Get
                Return ResourceManager.GetString("Generico_Dtos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Editar Documento.
        '</summary>
        Friend Shared ReadOnly Property Generico_EditarDocumento() As String
            Get
                Return ResourceManager.GetString("Generico_EditarDocumento", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Email.
        '</summary>
        Friend Shared ReadOnly Property Generico_Email() As String
            Get
                Return ResourceManager.GetString("Generico_Email", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Emitir Vale.
        '</summary>
        Friend Shared ReadOnly Property Generico_EmitirVale() As String
            Get
                Return ResourceManager.GetString("Generico_EmitirVale", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Empresa.
        '</summary>
        Friend Shared ReadOnly Property Generico_Empresa() As String
            Get
                Return ResourceManager.GetString("Generico_Empresa", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Encargo.
        '</summary>
        Friend Shared ReadOnly Property Generico_Encargo() As String
            Get
                Return ResourceManager.GetString("Generico_Encargo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Encargos Finalizados.
        '</summary>
        Friend Shared ReadOnly Property Generico_EncargosFinalizados() As String
            Get
                Return ResourceManager.GetString("Generico_EncargosFinalizados", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Entidad.
        '</summary>
        Friend Shared ReadOnly Property Generico_Entidad() As String
            Get
                Return ResourceManager.GetString("Generico_Entidad", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Entrar en.
        '</summary>
        Friend Shared ReadOnly Property Generico_EntrarEn() As String
            Get
                Return ResourceManager.GetString("Generico_EntrarEn", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Entrega.
        '</summary>
        Friend Shared ReadOnly Property Generico_Entrega() As String
            Get
                Return ResourceManager.GetString("Generico_Entrega", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Enviar.
        '</summary>
        Friend Shared ReadOnly Property Generico_Enviar() As String
            Get
                Return ResourceManager.GetString("Generico_Enviar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Enviar SMS.
        '</summary>
        Friend Shared ReadOnly Property Generico_EnviarSMS() As String
            Get
                Return ResourceManager.GetString("Generico_EnviarSMS", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Envio.
        '</summary>
        Friend Shared ReadOnly Property Generico_Envio() As String
            Get
                Return ResourceManager.GetString("Generico_Envio", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a ERROR DE INTERCAMBIO DE DATOS EN LAN. EL PUESTO SERÁ REEMPLAZADO POR SYDEREL CENTRAL..
        '</summary>
        Friend Shared ReadOnly Property Generico_ErrorConexionWS() As String
            Get
                Return ResourceManager.GetString("Generico_ErrorConexionWS", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a E.Ticket.
        '</summary>
        Friend Shared ReadOnly Property Generico_eTicket() As String
            Get
                Return ResourceManager.GetString("Generico_eTicket", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Etiquetas.
        '</summary>
        Friend Shared ReadOnly Property Generico_Etiquetas() As String
            Get
                Return ResourceManager.GetString("Generico_Etiquetas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Stock.
        '</summary>
        Friend Shared ReadOnly Property Generico_Existencias() As String
            Get
                Return ResourceManager.GetString("Generico_Existencias", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Extras.
        '</summary>
        Friend Shared ReadOnly Property Generico_Extras() As String
            Get
                Return ResourceManager.GetString("Generico_Extras", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Fabricante.
        '</summary>
        Friend Shared ReadOnly Property Generico_Fabricante() As String
            Get
                Return ResourceManager.GetString("Generico_Fabricante", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Factura.
        '</summary>
        Friend Shared ReadOnly Property Generico_Factura() As String
            Get
                Return ResourceManager.GetString("Generico_Factura", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Facturado.
        '</summary>
        Friend Shared ReadOnly Property Generico_Facturado() As String
            Get
                Return ResourceManager.GetString("Generico_Facturado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Factura Simplificada.
        '</summary>
        Friend Shared ReadOnly Property Generico_FacturaSimplificada() As String
            Get
                Return ResourceManager.GetString("Generico_FacturaSimplificada", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Familia.
        '</summary>
        Friend Shared ReadOnly Property Generico_Familia() As String
            Get
                Return ResourceManager.GetString("Generico_Familia", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Favoritos.
        '</summary>
        Friend Shared ReadOnly Property Generico_Favoritos() As String
            Get
                Return ResourceManager.GetString("Generico_Favoritos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Fecha.
        '</summary>
        Friend Shared ReadOnly Property Generico_Fecha() As String
            Get
                Return ResourceManager.GetString("Generico_Fecha", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Filtro.
        '</summary>
        Friend Shared ReadOnly Property Generico_Filtro() As String
            Get
                Return ResourceManager.GetString("Generico_Filtro", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Final.
        '</summary>
        Friend Shared ReadOnly Property Generico_Final() As String
            Get
                Return ResourceManager.GetString("Generico_Final", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Finalizados.
        '</summary>
        Friend Shared ReadOnly Property Generico_Finalizados() As String
            Get
                Return ResourceManager.GetString("Generico_Finalizados", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Forma de Pago.
        '</summary>
        Friend Shared ReadOnly Property Generico_FormaPago() As String
            Get
                Return ResourceManager.GetString("Generico_FormaPago", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Sincro...
        '</summary>
        Friend Shared ReadOnly Property Generico_ForzarSincronizacion() As String
            Get
                Return ResourceManager.GetString("Generico_ForzarSincronizacion", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Generado.
        '</summary>
        Friend Shared ReadOnly Property Generico_Generado() As String
            Get
                Return ResourceManager.GetString("Generico_Generado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a General.
        '</summary>
        Friend Shared ReadOnly Property Generico_General() As String
            Get
                Return ResourceManager.GetString("Generico_General", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Generar Tarjeta.
        '</summary>
        Friend Shared ReadOnly Property Generico_GenerarTarjeta() As String
            Get
                Return ResourceManager.GetString("Generico_GenerarTarjeta", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Gestión de Artículos.
        '</summary>
        Friend Shared ReadOnly Property Generico_GestionArticulos() As String
            Get
                Return ResourceManager.GetString("Generico_GestionArticulos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Gracias por su visita.
        '</summary>
        Friend Shared ReadOnly Property Generico_GraciasPorSuVisita() As String
            Get
                Return ResourceManager.GetString("Generico_GraciasPorSuVisita", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Habilitado.
        '</summary>
        Friend Shared ReadOnly Property Generico_Habilitado() As String
            Get
                Return ResourceManager.GetString("Generico_Habilitado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Hasta.
        '</summary>
        Friend Shared ReadOnly Property Generico_Hasta() As String
            Get
                Return ResourceManager.GetString("Generico_Hasta", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Hora Fin.
        '</summary>
        Friend Shared ReadOnly Property Generico_HoraFin() As String
            Get
                Return ResourceManager.GetString("Generico_HoraFin", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Hora Inicio.
        '</summary>
        Friend Shared ReadOnly Property Generico_HoraInicio() As String
            Get
                Return ResourceManager.GetString("Generico_HoraInicio", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Horas y Tarifas.
        '</summary>
        Friend Shared ReadOnly Property Generico_HorasTarifas() As String
            Get
                Return ResourceManager.GetString("Generico_HorasTarifas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Hoy.
        '</summary>
        Friend Shared ReadOnly Property Generico_Hoy() As String
            Get
                Return ResourceManager.GetString("Generico_Hoy", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Id.
        '</summary>
        Friend Shared ReadOnly Property Generico_Id() As String
            Get
                Return ResourceManager.GetString("Generico_Id", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Importe.
        '</summary>
        Friend Shared ReadOnly Property Generico_Importe() As String
            Get
                Return ResourceManager.GetString("Generico_Importe", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Copia.
        '</summary>
        Friend Shared ReadOnly Property Generico_Impresion_Copia() As String
            Get
                Return ResourceManager.GetString("Generico_Impresion_Copia", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Imprimir Posición.
        '</summary>
        Friend Shared ReadOnly Property Generico_ImprimirPosicion() As String
            Get
                Return ResourceManager.GetString("Generico_ImprimirPosicion", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Impuestos.
        '</summary>
        Friend Shared ReadOnly Property Generico_Impuestos() As String
            Get
                Return ResourceManager.GetString("Generico_Impuestos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Incluir Impuestos.
        '</summary>
        Friend Shared ReadOnly Property Generico_IncluirImpuestos() As String
            Get
                Return ResourceManager.GetString("Generico_IncluirImpuestos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Incorporado.
        '</summary>
        Friend Shared ReadOnly Property Generico_Incorporado() As String
            Get
                Return ResourceManager.GetString("Generico_Incorporado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Información Adicional.
        '</summary>
        Friend Shared ReadOnly Property Generico_InformacionAdicional() As String
            Get
                Return ResourceManager.GetString("Generico_InformacionAdicional", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ingresos.
        '</summary>
        Friend Shared ReadOnly Property Generico_Ingresos() As String
            Get
                Return ResourceManager.GetString("Generico_Ingresos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ingresos y Pagos.
        '</summary>
        Friend Shared ReadOnly Property Generico_IngresosYPagos() As String
            Get
                Return ResourceManager.GetString("Generico_IngresosYPagos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Inicial.
        '</summary>
        Friend Shared ReadOnly Property Generico_Inicial() As String
            Get
                Return ResourceManager.GetString("Generico_Inicial", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Introducir N Doc..
        '</summary>
        Friend Shared ReadOnly Property Generico_IntroducirNDoc() As String
            Get
                Return ResourceManager.GetString("Generico_IntroducirNDoc", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Lectura de Recibo.
        '</summary>
        Friend Shared ReadOnly Property Generico_IntroducirRecibo() As String
            Get
                Return ResourceManager.GetString("Generico_IntroducirRecibo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Lectura de Vale.
        '</summary>
        Friend Shared ReadOnly Property Generico_IntroducirVale() As String
            Get
                Return ResourceManager.GetString("Generico_IntroducirVale", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Inventario.
        '</summary>
        Friend Shared ReadOnly Property Generico_Inventario() As String
            Get
                Return ResourceManager.GetString("Generico_Inventario", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Inventario Total.
        '</summary>
        Friend Shared ReadOnly Property Generico_InventarioTotal() As String
            Get
                Return ResourceManager.GetString("Generico_InventarioTotal", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Invitación.
        '</summary>
        Friend Shared ReadOnly Property Generico_Invitacion() As String
            Get
                Return ResourceManager.GetString("Generico_Invitacion", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Iva.
        '</summary>
        Friend Shared ReadOnly Property Generico_Iva() As String
            Get
                Return ResourceManager.GetString("Generico_Iva", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a IVA Incluido.
        '</summary>
        Friend Shared ReadOnly Property Generico_IvaIncluido() As String
            Get
                Return ResourceManager.GetString("Generico_IvaIncluido", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Kg.
        '</summary>
        Friend Shared ReadOnly Property Generico_Kilos() As String
            Get
                Return ResourceManager.GetString("Generico_Kilos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Lanzar VGE.
        '</summary>
        Friend Shared ReadOnly Property Generico_LanzarVgeCOM() As String
            Get
                Return ResourceManager.GetString("Generico_LanzarVgeCOM", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Lectora.
        '</summary>
        Friend Shared ReadOnly Property Generico_Lectora() As String
            Get
                Return ResourceManager.GetString("Generico_Lectora", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Le ha atendido:.
        '</summary>
        Friend Shared ReadOnly Property Generico_LeHaAtendido() As String
            Get
                Return ResourceManager.GetString("Generico_LeHaAtendido", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Liberar.
        '</summary>
        Friend Shared ReadOnly Property Generico_Liberar() As String
            Get
                Return ResourceManager.GetString("Generico_Liberar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Manual.
        '</summary>
        Friend Shared ReadOnly Property Generico_Manual() As String
            Get
                Return ResourceManager.GetString("Generico_Manual", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Marca.
        '</summary>
        Friend Shared ReadOnly Property Generico_Marca() As String
            Get
                Return ResourceManager.GetString("Generico_Marca", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Más...
        '</summary>
        Friend Shared ReadOnly Property Generico_MasOpciones() As String
            Get
                Return ResourceManager.GetString("Generico_MasOpciones", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Mensaje.
        '</summary>
        Friend Shared ReadOnly Property Generico_Mensaje() As String
            Get
                Return ResourceManager.GetString("Generico_Mensaje", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Menú Primario.
        '</summary>
        Friend Shared ReadOnly Property Generico_Menu() As String
            Get
                Return ResourceManager.GetString("Generico_Menu", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Este Mes.
        '</summary>
        Friend Shared ReadOnly Property Generico_MesActual() As String
            Get
                Return ResourceManager.GetString("Generico_MesActual", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Mis datos.
        '</summary>
        Friend Shared ReadOnly Property Generico_MisDatos() As String
            Get
                Return ResourceManager.GetString("Generico_MisDatos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Mi Tienda.
        '</summary>
        Friend Shared ReadOnly Property Generico_MiTienda() As String
            Get
                Return ResourceManager.GetString("Generico_MiTienda", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Modo Emergencia.
        '</summary>
        Friend Shared ReadOnly Property Generico_ModoEmergencia() As String
            Get
                Return ResourceManager.GetString("Generico_ModoEmergencia", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Moneda.
        '</summary>
        Friend Shared ReadOnly Property Generico_Moneda() As String
            Get
                Return ResourceManager.GetString("Generico_Moneda", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Mostrar.
        '</summary>
        Friend Shared ReadOnly Property Generico_Mostrar() As String
            Get
                Return ResourceManager.GetString("Generico_Mostrar", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Mostrar Familias.
        '</summary>
        Friend Shared ReadOnly Property Generico_MostrarFamilias() As String
            Get
                Return ResourceManager.GetString("Generico_MostrarFamilias", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Actualización de BDD, debe esperar a que acabe de actualizarse..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ActualizacionBDD() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ActualizacionBDD", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a El programa se está actualizando, por favor, cierre el programa y para acabar la instalación ejecute el fichero %Identificador%.
        '  
        'No debería ver este mensaje, si lo ve, pulse el botón aceptar del mensaje y abra el TPV habitualmente..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ActualizacionTPV() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ActualizacionTPV", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Anulando venta.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_AnularVenta() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AnularVenta", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a El artículo ya no está en catálogo. ¿Desea darlo de alta?.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ArticuloDescatalogado() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ArticuloDescatalogado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Aviso.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_Aviso() As String
            Get
                Return ResourceManager.GetString("Generico_msg_Aviso", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Esta a punto de caducar..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_AvisoCaducidad() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AvisoCaducidad", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Tiene acumulados los siguientes puntos.
        '  
        ' {0}.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_AvisoPuntos() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AvisoPuntos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a ¡¡¡Felicidades!!!
        '  
        'Tiene derecho al {0}.
        '  
        'Por gastar un total de {1}€; se le ha obsequiado con un (a) {2} y cantidades de hasta {3}€ en descuentos, cupones y promociones que podrá aprovechar durante su visitas a las próximas tiendas..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_AvisoRegalo() As String
            Get
                Return ResourceManager.GetString("Generico_msg_AvisoRegalo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Bajo Mínimos.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_BajoMinimos() As String
            Get
                Return ResourceManager.GetString("Generico_msg_BajoMinimos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Balanza inestable.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_BalanzaInestable() As String
            Get
                Return ResourceManager.GetString("Generico_msg_BalanzaInestable", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a ¿Desea borrar el layout actual?.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_BorrarLayout() As String
            Get
                Return ResourceManager.GetString("Generico_msg_BorrarLayout", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Es necesario realizar un cierre por cambio de año..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_CambioAño() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CambioAño", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Hoy se realizará el cambio de contadores.
        '  
        'Se deben cerrar todas las cajas abiertas..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_CambioContadores() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CambioContadores", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Se anularán las ventas cuyos  vales hayan sido cancelados'1'.
        '  ¿Desea continuar ?.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_CancelacionValesACreditos() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CancelacionValesACreditos", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a No hay suficientes unidades para realizar el traspaso..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_CantidadNoDisponible() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CantidadNoDisponible", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a La Central no tiene suficientes unidades para realizar el traspaso..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_CentralNoPuedeServir() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CentralNoPuedeServir", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a El cliente está marcado como obsoleto. ¿Desea habilitarlo para seguir trabajando con él?.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ClienteObsoleto() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ClienteObsoleto", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Debe configurar un correo electrónico válido.
        '  
        '¿Desea hacerlo ahora?.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_CorreoNoConfigurado() As String
            Get
                Return ResourceManager.GetString("Generico_msg_CorreoNoConfigurado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Descargando actualización...
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_DescargarAct() As String
            Get
                Return ResourceManager.GetString("Generico_msg_DescargarAct", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Ya hay una instancia del ejecutable en el sistema..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_EjecutablePrevio() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EjecutablePrevio", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a ¿Desea eliminar las pre-ventas?.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_EliminarVentas() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EliminarVentas", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Enviando mensaje. Espere a que finalice..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_EnviandoMensaje() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EnviandoMensaje", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Enviando documento.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_EnviarDocumento() As String
            Get
                Return ResourceManager.GetString("Generico_msg_EnviarDocumento", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Error.
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_Error() As String
            Get
                Return ResourceManager.GetString("Generico_msg_Error", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Error verificando su conexión a internet, verifique que la direccion de SydeRel ({0}) es valida. Si no, introduzca una válida y pruebe de nuevo. 
        '  Si el error persiste, por favor descargue la última versión instalable desde la web y vuelva a instalarlo..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ErrorConexion() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorConexion", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Error de Impresión Web.
        '  
        '¿Desea enviarme un correo notificándolo? (Se enviará el error a la dirección de soporte).
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ErrorImpresionWS() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorImpresionWS", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Hay más impresoras activas que puestos TPV. Reinstale SydeRel para configurarlo desde cero..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ErrorImpresoras() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorImpresoras", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Error al imprimir. Reintente de nuevo..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ErrorImprimiendo() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorImprimiendo", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Error al inicializar el servicio de puntos y recargas.
        '  
        '¿Desea continuar?..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ErrorInicializandoOPOS() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorInicializandoOPOS", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Error en el Puerto de la impresora..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ErrorPuertoImpresora() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorPuertoImpresora", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Error en la llamada al WebService.
        '  
        '¿Desea enviarme un correo notificándolo? (Se enviará el error a la dirección de soporte).
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_ErrorWS() As String
            Get
                Return ResourceManager.GetString("Generico_msg_ErrorWS", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a El signo de la factura se ha cambiado en base a la importancia de la cantidad devuelta o vendida..
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_FacturaTicketSignoCambiado() As String
            Get
                Return ResourceManager.GetString("Generico_msg_FacturaTicketSignoCambiado", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Falló el intento de conexión al Web Service - Imposible Sincronizar.
        '  
        '¿Desea enviarme un correo notificándolo? (Se enviará el error a la dirección de soporte).
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_FalloConexionWeb() As String
            Get
                Return ResourceManager.GetString("Generico_msg_FalloConexionWeb", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Busca una cadena traducida similar a Falló el intento de conexión al Web Service - Parando el servicio de sincronización automática. 
        '  
        '¿Desea enviarme un correo notificándolo? (Se enviará el error a la dirección de soporte).
        '</summary>
        Friend Shared ReadOnly Property Generico_msg_FalloConexionWeb1() As String
            Get
                Return ResourceManager.GetString("Generico_msg_FalloConexionWeb1", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
