' Objetos del TPV web que viajan en JSON entre la página y el servicio.

Public Class POSTienda
    Public Property NumeroDeTienda As Integer
    Public Property NumeroDeCaja As Integer
    Public Property NombreTienda As String
    Public Property NombreCaja As String
End Class

Public Class POSVendedor
    Public Property Vendedor As Integer
    Public Property Nombre As String
End Class

Public Class POSCliente
    Public Property CodigoDeCliente As Integer
    Public Property Nombre As String
    Public Property Telefono1 As String
    Public Property CIF As String
    Public Property UrlFicha As String
End Class

Public Class POSLineas
    Public Property Cantidad As Double
    Public Property Precio As Double
    Public Property Descuento As Double
End Class

Public Class POSEstado
    ''' <summary>
    ''' Fecha is a String, not a Date, so no date parsing or formatting happens in this class;
    ''' whoever reads it decides how to interpret the text.
    ''' </summary>
    Public Property Fecha As String
    Public Property Tienda As String
    Public Property Caja As String
    Public Property Cliente As String
End Class

Public Class POSFormaDePago
    Public Property Id As String
    Public Property Nombre As String
End Class

Public Class POSDeclaracionImportes
    ''' <summary>
    ''' New gives every fresh POSDeclaracionImportes a non-null POSFormaDePago, so Id and Nombre can
    ''' be set straight away without creating the object first. A deserializer or caller may still
    ''' replace it, including with Nothing.
    ''' </summary>
    Public Property FormaDePago As New POSFormaDePago
    Public Property Importe As Double
End Class

Public Class POSConfiguracion
    ''' <summary>
    ''' Declared As Object, like eTicket, PorcentajeAnchoTicket and the VisualizarColumna
    ''' properties, so each one holds whatever value type it is given, whether boolean, number or
    ''' string. Code that reads it must check or convert the runtime type.
    ''' </summary>
    Public Property Imprimir As Object
    Public Property PorcentajeAnchoTicket As Object
    Public Property VisualizarPrecioEnBoton As Object
    ''' <summary>
    ''' Unlike the Object settings above, this one is a typed Boolean, so it defaults to False when
    ''' no value is assigned.
    ''' </summary>
    Public Property MostrarSoloFavoritos As Boolean
    Public Property SeparadorDecimales As String
    Public Property SeparadorMiles As String
    ''' <summary>
    ''' Both decimal counts are Integer and default to 0 when unset. Their neighbouring separator
    ''' and symbol strings default to Nothing.
    ''' </summary>
    Public Property NumeroDecimalesImporte As Integer
    Public Property NumeroDecimalesCantidad As Integer
    Public Property SimboloMoneda As String
    Public Property FormatoFecha As String
    Public Property eTicket As Object
    ''' <summary>
    ''' No instance is created here, so this stays Nothing until one is assigned. This differs from
    ''' FormaDePago in POSDeclaracionImportes, which starts with a new instance.
    ''' </summary>
    Public Property ClientePorDefecto As POSCliente
    Public Property VisualizarColumnaCodigoArticulo As Object
    Public Property VisualizarColumnaDescuento As Object
    Public Property VisualizarColumnaPrecio As Object
End Class

Public Class POSLinks
    Public Property CrearCliente As String
    Public Property Configuracion As String
    Public Property BackOffice As String
    Public Property Renovar As String
End Class

Public Class POSPublicidad
    Public Property Mostrar As Boolean
    Public Property UrlImagen As String
    Public Property UrlWeb As String
End Class

''' <summary>
''' Every property of POSCadenas is a String with no initialiser, so any property that is not
''' assigned stays Nothing.
''' </summary>
Public Class POSCadenas
    Public Property Arqueo As String
    Public Property ArqueoCaja As String
    Public Property Cambio As String
    Public Property Cancelar As String
    Public Property Cantidad As String
    Public Property CifCliente As String
    Public Property Cobrar As String
    Public Property Cobros As String
    Public Property Codigo As String
    Public Property CodigoCliente As String
    Public Property Configuracion As String
    Public Property Descripcion As String
    Public Property DescripcionCobroPago As String
    Public Property Descuento As String
    Public Property Devolucion As String
    Public Property DiferenciasCaja As String
    Public Property ETicket As String
    Public Property Email As String
    Public Property Espera As String
    Public Property Factura As String
    Public Property Favoritos As String
    Public Property FormaDePago As String
    Public Property Importe As String
    Public Property Imprimir As String
    Public Property ImprimirUltimoTicket As String
    Public Property Impuestos As String
    Public Property InicioDia As String
    Public Property Lineas As String
    Public Property LiteralColor As String
    Public Property LiteralFabricante As String
    Public Property LiteralFamilia As String
    Public Property LiteralMarca As String
    Public Property LiteralModelo As String
    Public Property LiteralSubFamilia As String
    Public Property LiteralTalla As String
    Public Property LiteralTemporada As String
    Public Property LiteralTienda As String
    Public Property NombreCliente As String
    Public Property NuevaVenta As String
    Public Property NuevoCliente As String
    Public Property Ok As String
    Public Property Pagar As String
    Public Property Pagos As String
    Public Property Posweb As String
    Public Property Precio As String
    Public Property Recibido As String
    Public Property Refrescar As String
    Public Property Seleccionada As String
    Public Property SeleccioneCifra As String
    Public Property SeleccioneElCliente As String
    Public Property SeleccioneTiendaCaja As String
    Public Property SeleccioneVendedor As String
    Public Property SeleccioneVentaEspera As String
    Public Property SesionCerrada As String
    Public Property SinResultados As String
    Public Property SuperadasTransacciones As String
    Public Property SydeRel As String
    Public Property TambienImprimir As String
    Public Property Tareas As String
    Public Property TelefonoCliente As String
    Public Property TipBusquedaProducto As String
    Public Property TipDescripcionCobroPago As String
    Public Property TipEmail As String
    Public Property TipSeleccioneElCliente As String
    Public Property Total As String
    Public Property TotalAPagar As String
    Public Property TotalDeclarado As String
    Public Property X As String
    Public Property Z As String
End Class
