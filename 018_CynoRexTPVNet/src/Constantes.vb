''' <summary>
''' Constants shared by the sales screens: the kinds of cash movement, the licence record that
''' Licencia fills for the rest of the program, and where the CRM window is shown.
''' </summary>
Public Class Constantes

    Public Enum TipoMovimientoDeFondos
        Cobro
        Pago
        SalidaDeFondos
        AlbaranCliente
        Otros
    End Enum

    ''' <summary>
    ''' Kinds of customer order (iTipoPedido): a customer order kept for later, a
    ''' restaurant product order (PRT) and a cash customer order (PCC).
    ''' </summary>
    Public Enum TipoDePedido
        Encargo = 0
        PedidoProductoRestauracion = 1
        PedidoClienteContado = 2
    End Enum

    ''' <summary>
    ''' Values of Impresion/Ticket/TipoImpresoraFiscal: 0 a fiscal printer driven through its
    ''' folder (RutaImpresoraFiscal), 1 an OPOS fiscal printer.
    ''' </summary>
    Public Enum TipoImpresoraFiscal
        Talleres = 0
        Opos = 1
    End Enum

    ''' <summary>
    ''' Values of the General/Configuracion/MostrarCrmEn parameter (0, 1 or 2).
    ''' </summary>
    Public Enum CrmVisible
        Ninguno = 0
        TPV = 1
        Oficina = 2
    End Enum

    ''' <summary>
    ''' The licence record read by the program (Aplicacion.Registro), filled by Licencia.
    ''' </summary>
    Public Class DatosRegistro
        Public NombreEmpresa As String = ""
        Public NombreUsuario As String = ""
        Public NumeroSerie As String = ""
        Public NumeroRegistro As String = ""
        Public Clave As String = ""
        Public Actualizacion As String = ""
        Public FechaRegistro As String = ""
        Public FechaActualizacion As String = ""
        Public UltimoAviso As String = ""
        Public VersionActualizacion As String = ""
        Public Producto As String = ""
        Public Version As String = ""
        Public VersionDemo As Boolean
        Public ModuloTallasColores As Boolean
        Public ModuloTesoreria As Boolean
        Public ModuloFranquicias As Boolean
        Public ModuloTerminalesPortatiles As Boolean
        Public ModuloPromociones As Boolean
        Public ModuloCuotasContratos As Boolean
        Public ModuloPLS As Boolean
        Public ModuloFidelizacionClientes As Boolean
        Public ModuloGeneradorInformes As Boolean
        Public ModuloFabricacion As Boolean
        Public ModuloPS As Boolean
        Public ModuloTEF As Boolean
        Public ModuloCrm As Boolean
        Public Usuarios As Integer
        Public Tiendas As Integer
        Public Activado As Boolean
        Public QuedanDias As Integer
    End Class

End Class
