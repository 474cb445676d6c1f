Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class PTG
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CynoRex.TPV.Net.PTG", GetType(PTG).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Accion_Archivo() As String
            Get
                Return ResourceManager.GetString("Accion_Archivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoAccesoAOficina() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoAccesoAOficina", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoArticulos() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoArticulos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoClientes() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoClientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoConfiguracionAvanzada() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoConfiguracionAvanzada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoConfigurarTPV() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoConfigurarTPV", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoModoDiseño() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoModoDiseño", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoSalir() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoSalir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_ArchivoVendedores() As String
            Get
                Return ResourceManager.GetString("Accion_ArchivoVendedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_Ayuda() As String
            Get
                Return ResourceManager.GetString("Accion_Ayuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_AyudaAcercaDe() As String
            Get
                Return ResourceManager.GetString("Accion_AyudaAcercaDe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_AyudaBuscarAyudaSobre() As String
            Get
                Return ResourceManager.GetString("Accion_AyudaBuscarAyudaSobre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_AyudaIndice() As String
            Get
                Return ResourceManager.GetString("Accion_AyudaIndice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_AyudaSoporteTecnicoRemoto() As String
            Get
                Return ResourceManager.GetString("Accion_AyudaSoporteTecnicoRemoto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_AyudaUsoDeLaAyuda() As String
            Get
                Return ResourceManager.GetString("Accion_AyudaUsoDeLaAyuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_Caja() As String
            Get
                Return ResourceManager.GetString("Accion_Caja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_CajaArqueoOCierreDeCaja() As String
            Get
                Return ResourceManager.GetString("Accion_CajaArqueoOCierreDeCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_CajaCobros() As String
            Get
                Return ResourceManager.GetString("Accion_CajaCobros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_CajaConsultaDiarioDeCaja() As String
            Get
                Return ResourceManager.GetString("Accion_CajaConsultaDiarioDeCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_CajaDeclaracionDeFondos() As String
            Get
                Return ResourceManager.GetString("Accion_CajaDeclaracionDeFondos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_CajaInicioDiaTurno() As String
            Get
                Return ResourceManager.GetString("Accion_CajaInicioDiaTurno", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_CajaPagos() As String
            Get
                Return ResourceManager.GetString("Accion_CajaPagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_CajaSalidaDeFondos() As String
            Get
                Return ResourceManager.GetString("Accion_CajaSalidaDeFondos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_Oculto() As String
            Get
                Return ResourceManager.GetString("Accion_Oculto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoAvisoCocina() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoAvisoCocina", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoBorrarLinea() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoBorrarLinea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoBorrarVenta() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoBorrarVenta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoCobrar() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoCobrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoCobrarDirecto() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoCobrarDirecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoCobrarDirectoTarjeta() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoCobrarDirectoTarjeta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoDescuento() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoDescuento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoFacturarYCobrar() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoFacturarYCobrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoImpresionEtiquetas() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoImpresionEtiquetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoImprimirFactura() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoImprimirFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoImprimirTicket() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoImprimirTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoImprimirTicket_Deshabilitar() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoImprimirTicket_Deshabilitar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoImprimirTicketSV() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoImprimirTicketSV", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoMesa() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoMesa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_RetenerVenta_ALI() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_RetenerVenta_ALI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_RetenerVenta_CONF() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_RetenerVenta_CONF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_RetenerVenta_GEN() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_RetenerVenta_GEN", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_RetenerVenta_RES() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_RetenerVenta_RES", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_VentasEnCurso_ALI() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_VentasEnCurso_ALI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_VentasEnCurso_CONF() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_VentasEnCurso_CONF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_VentasEnCurso_GEN() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_VentasEnCurso_GEN", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OcultoSeleccionarMesa_VentasEnCurso_RES() As String
            Get
                Return ResourceManager.GetString("Accion_OcultoSeleccionarMesa_VentasEnCurso_RES", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_Otros() As String
            Get
                Return ResourceManager.GetString("Accion_Otros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OtrosBalanzaACero() As String
            Get
                Return ResourceManager.GetString("Accion_OtrosBalanzaACero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OtrosBalanzaDestarar() As String
            Get
                Return ResourceManager.GetString("Accion_OtrosBalanzaDestarar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OtrosConfigurarSecciones() As String
            Get
                Return ResourceManager.GetString("Accion_OtrosConfigurarSecciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OtrosCreacionMenu() As String
            Get
                Return ResourceManager.GetString("Accion_OtrosCreacionMenu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OtrosImpresionMasiva() As String
            Get
                Return ResourceManager.GetString("Accion_OtrosImpresionMasiva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_OtrosTaraBalanza() As String
            Get
                Return ResourceManager.GetString("Accion_OtrosTaraBalanza", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_Stocks() As String
            Get
                Return ResourceManager.GetString("Accion_Stocks", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksArticulosExtendido() As String
            Get
                Return ResourceManager.GetString("Accion_StocksArticulosExtendido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksEntradaDeInventarioFisico() As String
            Get
                Return ResourceManager.GetString("Accion_StocksEntradaDeInventarioFisico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksExistencias() As String
            Get
                Return ResourceManager.GetString("Accion_StocksExistencias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksInventario() As String
            Get
                Return ResourceManager.GetString("Accion_StocksInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksPedidosACentral() As String
            Get
                Return ResourceManager.GetString("Accion_StocksPedidosACentral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksPropuestaDePedidoAutomatico() As String
            Get
                Return ResourceManager.GetString("Accion_StocksPropuestaDePedidoAutomatico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksRecepcionDeMercancias() As String
            Get
                Return ResourceManager.GetString("Accion_StocksRecepcionDeMercancias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_StocksTraspasoAOtraTienda() As String
            Get
                Return ResourceManager.GetString("Accion_StocksTraspasoAOtraTienda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_Utilidades() As String
            Get
                Return ResourceManager.GetString("Accion_Utilidades", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesAperturaDeCajon() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesAperturaDeCajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesCalculadora() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesCalculadora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesCambioDeFecha() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesCambioDeFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesComunicaciones() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesComunicaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesConfigurarINI() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesConfigurarINI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesControlHorario() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesControlHorario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesCorreoElectronico() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesCorreoElectronico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesGestionEtiquetas() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesGestionEtiquetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesImprimirDocumentos() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesImprimirDocumentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesInvertirSigno() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesInvertirSigno", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesInvertirSignoLinea() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesInvertirSignoLinea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesLeerArticulosTerminalPortatil() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesLeerArticulosTerminalPortatil", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesMensajeria() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesMensajeria", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesOcultarVerBarraArticulosFamilia() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesOcultarVerBarraArticulosFamilia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesOcultarVerTeclado() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesOcultarVerTeclado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesPlantillas() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesPlantillas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_UtilidadesVerUltimoTicket() As String
            Get
                Return ResourceManager.GetString("Accion_UtilidadesVerUltimoTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_Ventas() As String
            Get
                Return ResourceManager.GetString("Accion_Ventas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasAlbaranesDeCliente() As String
            Get
                Return ResourceManager.GetString("Accion_VentasAlbaranesDeCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasDiarioDeVentas() As String
            Get
                Return ResourceManager.GetString("Accion_VentasDiarioDeVentas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasEncargosDeCliente_ALI() As String
            Get
                Return ResourceManager.GetString("Accion_VentasEncargosDeCliente_ALI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasEncargosDeCliente_CONF() As String
            Get
                Return ResourceManager.GetString("Accion_VentasEncargosDeCliente_CONF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasEncargosDeCliente_GEN() As String
            Get
                Return ResourceManager.GetString("Accion_VentasEncargosDeCliente_GEN", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasEncargosDeCliente_RES() As String
            Get
                Return ResourceManager.GetString("Accion_VentasEncargosDeCliente_RES", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasFacturaDeCliente() As String
            Get
                Return ResourceManager.GetString("Accion_VentasFacturaDeCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasPresupuestos() As String
            Get
                Return ResourceManager.GetString("Accion_VentasPresupuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasReservas() As String
            Get
                Return ResourceManager.GetString("Accion_VentasReservas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Accion_VentasVentasPorArticulo() As String
            Get
                Return ResourceManager.GetString("Accion_VentasVentasPorArticulo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Balanza_msg_NoFichero() As String
            Get
                Return ResourceManager.GetString("Balanza_msg_NoFichero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Balanza_msg_NoTicket() As String
            Get
                Return ResourceManager.GetString("Balanza_msg_NoTicket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BarraAccionesVentas_Alt() As String
            Get
                Return ResourceManager.GetString("BarraAccionesVentas_Alt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BarraAccionesVentas_Control() As String
            Get
                Return ResourceManager.GetString("BarraAccionesVentas_Control", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BarraAccionesVentas_Mayusculas() As String
            Get
                Return ResourceManager.GetString("BarraAccionesVentas_Mayusculas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_AceptarConDobleClick() As String
            Get
                Return ResourceManager.GetString("Diseño_AceptarConDobleClick", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_ActConfInd() As String
            Get
                Return ResourceManager.GetString("Diseño_ActConfInd", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_AdaptarAGrid() As String
            Get
                Return ResourceManager.GetString("Diseño_AdaptarAGrid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_AjustarControles() As String
            Get
                Return ResourceManager.GetString("Diseño_AjustarControles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Alimentacion() As String
            Get
                Return ResourceManager.GetString("Diseño_Alimentacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Alineacion() As String
            Get
                Return ResourceManager.GetString("Diseño_Alineacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_AlmacenesOcultar() As String
            Get
                Return ResourceManager.GetString("Diseño_AlmacenesOcultar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Alternativos() As String
            Get
                Return ResourceManager.GetString("Diseño_Alternativos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Alto() As String
            Get
                Return ResourceManager.GetString("Diseño_Alto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_AltoFila() As String
            Get
                Return ResourceManager.GetString("Diseño_AltoFila", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Ambito() As String
            Get
                Return ResourceManager.GetString("Diseño_Ambito", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_ApagarEquipo() As String
            Get
                Return ResourceManager.GetString("Diseño_ApagarEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_ArqueoCiego() As String
            Get
                Return ResourceManager.GetString("Diseño_ArqueoCiego", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_ArticuloFavorito() As String
            Get
                Return ResourceManager.GetString("Diseño_ArticuloFavorito", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Articulos() As String
            Get
                Return ResourceManager.GetString("Diseño_Articulos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_ArticulosVendidos() As String
            Get
                Return ResourceManager.GetString("Diseño_ArticulosVendidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Aspecto() As String
            Get
                Return ResourceManager.GetString("Diseño_Aspecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Atributos() As String
            Get
                Return ResourceManager.GetString("Diseño_Atributos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Azul() As String
            Get
                Return ResourceManager.GetString("Diseño_Azul", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_AzulClaro() As String
            Get
                Return ResourceManager.GetString("Diseño_AzulClaro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_BarraTareas() As String
            Get
                Return ResourceManager.GetString("Diseño_BarraTareas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Boton() As String
            Get
                Return ResourceManager.GetString("Diseño_Boton", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Cabecera() As String
            Get
                Return ResourceManager.GetString("Diseño_Cabecera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Clave() As String
            Get
                Return ResourceManager.GetString("Diseño_Clave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Color() As String
            Get
                Return ResourceManager.GetString("Diseño_Color", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Colores() As String
            Get
                Return ResourceManager.GetString("Diseño_Colores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Columnas() As String
            Get
                Return ResourceManager.GetString("Diseño_Columnas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Comercios() As String
            Get
                Return ResourceManager.GetString("Diseño_Comercios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Complementos_ALI() As String
            Get
                Return ResourceManager.GetString("Diseño_Complementos_ALI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Complementos_CONF() As String
            Get
                Return ResourceManager.GetString("Diseño_Complementos_CONF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Complementos_GEN() As String
            Get
                Return ResourceManager.GetString("Diseño_Complementos_GEN", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Complementos_RES() As String
            Get
                Return ResourceManager.GetString("Diseño_Complementos_RES", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Confeccion() As String
            Get
                Return ResourceManager.GetString("Diseño_Confeccion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Configuracion() As String
            Get
                Return ResourceManager.GetString("Diseño_Configuracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Contraseñas() As String
            Get
                Return ResourceManager.GetString("Diseño_Contraseñas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_DatosTienda() As String
            Get
                Return ResourceManager.GetString("Diseño_DatosTienda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Documentos() As String
            Get
                Return ResourceManager.GetString("Diseño_Documentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Dto_Texto() As String
            Get
                Return ResourceManager.GetString("Diseño_Dto_Texto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_DtoMaxNDec() As String
            Get
                Return ResourceManager.GetString("Diseño_DtoMaxNDec", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Elementos() As String
            Get
                Return ResourceManager.GetString("Diseño_Elementos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_FamArti() As String
            Get
                Return ResourceManager.GetString("Diseño_FamArti", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Filas() As String
            Get
                Return ResourceManager.GetString("Diseño_Filas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Flotante() As String
            Get
                Return ResourceManager.GetString("Diseño_Flotante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Foco() As String
            Get
                Return ResourceManager.GetString("Diseño_Foco", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_FormatosPlantillas() As String
            Get
                Return ResourceManager.GetString("Diseño_FormatosPlantillas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Fuente() As String
            Get
                Return ResourceManager.GetString("Diseño_Fuente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_FuenteSel() As String
            Get
                Return ResourceManager.GetString("Diseño_FuenteSel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Habituales() As String
            Get
                Return ResourceManager.GetString("Diseño_Habituales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Impresora() As String
            Get
                Return ResourceManager.GetString("Diseño_Impresora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Informacion() As String
            Get
                Return ResourceManager.GetString("Diseño_Informacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Lineas() As String
            Get
                Return ResourceManager.GetString("Diseño_Lineas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Literal() As String
            Get
                Return ResourceManager.GetString("Diseño_Literal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_LiteralSeccion() As String
            Get
                Return ResourceManager.GetString("Diseño_LiteralSeccion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Metalico() As String
            Get
                Return ResourceManager.GetString("Diseño_Metalico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Modificadores() As String
            Get
                Return ResourceManager.GetString("Diseño_Modificadores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_MostrarArticulo() As String
            Get
                Return ResourceManager.GetString("Diseño_MostrarArticulo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_MostrarCliente() As String
            Get
                Return ResourceManager.GetString("Diseño_MostrarCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_MostrarColorFondo() As String
            Get
                Return ResourceManager.GetString("Diseño_MostrarColorFondo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_MostrarFondoVend() As String
            Get
                Return ResourceManager.GetString("Diseño_MostrarFondoVend", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_MostrarFoto() As String
            Get
                Return ResourceManager.GetString("Diseño_MostrarFoto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_MostrarVendedor() As String
            Get
                Return ResourceManager.GetString("Diseño_MostrarVendedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_Aspecto() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_Aspecto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_CambiarConf() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_CambiarConf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_Perifericos() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_Perifericos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_RestaurarDiseño() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_RestaurarDiseño", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_TallasColores() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_TallasColores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_Vendedores() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_Vendedores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_VendedorInicio() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_VendedorInicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_msg_VentaUnica() As String
            Get
                Return ResourceManager.GetString("Diseño_msg_VentaUnica", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Navidad() As String
            Get
                Return ResourceManager.GetString("Diseño_Navidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_ObservacionesPorLinea() As String
            Get
                Return ResourceManager.GetString("Diseño_ObservacionesPorLinea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Ocultar() As String
            Get
                Return ResourceManager.GetString("Diseño_Ocultar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_OcultarBorde() As String
            Get
                Return ResourceManager.GetString("Diseño_OcultarBorde", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_OcultarMenu() As String
            Get
                Return ResourceManager.GetString("Diseño_OcultarMenu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Opciones() As String
            Get
                Return ResourceManager.GetString("Diseño_Opciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_OrdenarNombre() As String
            Get
                Return ResourceManager.GetString("Diseño_OrdenarNombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_OrdenarxDes() As String
            Get
                Return ResourceManager.GetString("Diseño_OrdenarxDes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Panel() As String
            Get
                Return ResourceManager.GetString("Diseño_Panel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Pantalla() As String
            Get
                Return ResourceManager.GetString("Diseño_Pantalla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_PantallaCompleta() As String
            Get
                Return ResourceManager.GetString("Diseño_PantallaCompleta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Parametros() As String
            Get
                Return ResourceManager.GetString("Diseño_Parametros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Perifericos() As String
            Get
                Return ResourceManager.GetString("Diseño_Perifericos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_PermitirVentaFacturada() As String
            Get
                Return ResourceManager.GetString("Diseño_PermitirVentaFacturada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Plata() As String
            Get
                Return ResourceManager.GetString("Diseño_Plata", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Posicion() As String
            Get
                Return ResourceManager.GetString("Diseño_Posicion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Refresco() As String
            Get
                Return ResourceManager.GetString("Diseño_Refresco", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_RestaurarDiseño() As String
            Get
                Return ResourceManager.GetString("Diseño_RestaurarDiseño", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Retauracion() As String
            Get
                Return ResourceManager.GetString("Diseño_Retauracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Rosa() As String
            Get
                Return ResourceManager.GetString("Diseño_Rosa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Seccion() As String
            Get
                Return ResourceManager.GetString("Diseño_Seccion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Sector() As String
            Get
                Return ResourceManager.GetString("Diseño_Sector", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_SumarIguales() As String
            Get
                Return ResourceManager.GetString("Diseño_SumarIguales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Tactil() As String
            Get
                Return ResourceManager.GetString("Diseño_Tactil", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Tarea() As String
            Get
                Return ResourceManager.GetString("Diseño_Tarea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diseño_Tecla() As String
            Get
                Return ResourceManager.GetString("Diseño_Tecla", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
