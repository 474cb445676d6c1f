Option Strict Off
Option Explicit On

Imports System


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
 System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Class ES
    
    Private Shared resourceMan As System.Resources.ResourceManager
    
    Private Shared resourceCulture As System.Globalization.CultureInfo
    
    Friend Sub New()
        MyBase.New
    End Sub
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("JalraNex.ES", GetType(ES).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property frmConfiguracion_msg_NoColor() As String
        Get
            Return ResourceManager.GetString("frmConfiguracion.msg.NoColor", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmConfiguracion_msg_NoImpresora() As String
        Get
            Return ResourceManager.GetString("frmConfiguracion.msg.NoImpresora", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_Base() As String
        Get
            Return ResourceManager.GetString("frmINI.Base", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_Cabecera() As String
        Get
            Return ResourceManager.GetString("frmINI.Cabecera", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_FormText() As String
        Get
            Return ResourceManager.GetString("frmINI.FormText", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_msg_Aviso() As String
        Get
            Return ResourceManager.GetString("frmINI.msg.Aviso", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_msg_ErrorAbriendoEmpresa() As String
        Get
            Return ResourceManager.GetString("frmINI.msg.ErrorAbriendoEmpresa", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_Password() As String
        Get
            Return ResourceManager.GetString("frmINI.Password", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_Servidor() As String
        Get
            Return ResourceManager.GetString("frmINI.Servidor", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmINI_Usuario() As String
        Get
            Return ResourceManager.GetString("frmINI.Usuario", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmSecciones_FormText() As String
        Get
            Return ResourceManager.GetString("frmSecciones.FormText", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmSecciones_Inf() As String
        Get
            Return ResourceManager.GetString("frmSecciones.Inf", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmSecciones_msg_EliminarSeccion() As String
        Get
            Return ResourceManager.GetString("frmSecciones.msg.EliminarSeccion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property frmSeccionFicha_NoCliente() As String
        Get
            Return ResourceManager.GetString("frmSeccionFicha.NoCliente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Alias() As String
        Get
            Return ResourceManager.GetString("Generico.Alias", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Avanzada() As String
        Get
            Return ResourceManager.GetString("Generico.Avanzada", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_BuscarMas() As String
        Get
            Return ResourceManager.GetString("Generico.BuscarMas", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Caja() As String
        Get
            Return ResourceManager.GetString("Generico.Caja", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_CambiarNombre() As String
        Get
            Return ResourceManager.GetString("Generico.CambiarNombre", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Cliente() As String
        Get
            Return ResourceManager.GetString("Generico.Cliente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Clientes() As String
        Get
            Return ResourceManager.GetString("Generico.Clientes", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Codigo() As String
        Get
            Return ResourceManager.GetString("Generico.Codigo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_CodigoDeArticulo() As String
        Get
            Return ResourceManager.GetString("Generico.CodigoDeArticulo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_CodigoDeArticulos() As String
        Get
            Return ResourceManager.GetString("Generico.CodigoDeArticulos", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Color() As String
        Get
            Return ResourceManager.GetString("Generico.Color", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Columnas() As String
        Get
            Return ResourceManager.GetString("Generico.Columnas", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Comensales() As String
        Get
            Return ResourceManager.GetString("Generico.Comensales", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Crear() As String
        Get
            Return ResourceManager.GetString("Generico.Crear", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_De() As String
        Get
            Return ResourceManager.GetString("Generico.De", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Descripcion() As String
        Get
            Return ResourceManager.GetString("Generico.Descripcion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Diseño() As String
        Get
            Return ResourceManager.GetString("Generico.Diseño", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_EliminarMesa() As String
        Get
            Return ResourceManager.GetString("Generico.EliminarMesa", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Factura() As String
        Get
            Return ResourceManager.GetString("Generico.Factura", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Facturado() As String
        Get
            Return ResourceManager.GetString("Generico.Facturado", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Familia() As String
        Get
            Return ResourceManager.GetString("Generico.Familia", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Familias() As String
        Get
            Return ResourceManager.GetString("Generico.Familias", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Fecha() As String
        Get
            Return ResourceManager.GetString("Generico.Fecha", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Filas() As String
        Get
            Return ResourceManager.GetString("Generico.Filas", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Fuente() As String
        Get
            Return ResourceManager.GetString("Generico.Fuente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_HacerVisible() As String
        Get
            Return ResourceManager.GetString("Generico.HacerVisible", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Imagen() As String
        Get
            Return ResourceManager.GetString("Generico.Imagen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_ImagenFondo() As String
        Get
            Return ResourceManager.GetString("Generico.ImagenFondo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Importar() As String
        Get
            Return ResourceManager.GetString("Generico.Importar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Impresora() As String
        Get
            Return ResourceManager.GetString("Generico.Impresora", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Mesa() As String
        Get
            Return ResourceManager.GetString("Generico.Mesa", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Mesas() As String
        Get
            Return ResourceManager.GetString("Generico.Mesas", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_msg_Aviso() As String
        Get
            Return ResourceManager.GetString("Generico.msg.Aviso", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_msg_NoCaja() As String
        Get
            Return ResourceManager.GetString("Generico.msg.NoCaja", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_No() As String
        Get
            Return ResourceManager.GetString("Generico.No", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Nombre() As String
        Get
            Return ResourceManager.GetString("Generico.Nombre", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_NombreRepetido() As String
        Get
            Return ResourceManager.GetString("Generico.NombreRepetido", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Nueva() As String
        Get
            Return ResourceManager.GetString("Generico.Nueva", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_NuevoNombre() As String
        Get
            Return ResourceManager.GetString("Generico.NuevoNombre", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Numero() As String
        Get
            Return ResourceManager.GetString("Generico.Numero", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Observaciones() As String
        Get
            Return ResourceManager.GetString("Generico.Observaciones", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Ocultar() As String
        Get
            Return ResourceManager.GetString("Generico.Ocultar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbAceptar() As String
        Get
            Return ResourceManager.GetString("Generico.pnbAceptar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbAnterior() As String
        Get
            Return ResourceManager.GetString("Generico.pnbAnterior", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbBorrar() As String
        Get
            Return ResourceManager.GetString("Generico.pnbBorrar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbBuscar() As String
        Get
            Return ResourceManager.GetString("Generico.pnbBuscar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbCancelar() As String
        Get
            Return ResourceManager.GetString("Generico.pnbCancelar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbConfiguracion() As String
        Get
            Return ResourceManager.GetString("Generico.pnbConfiguracion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbDetalle() As String
        Get
            Return ResourceManager.GetString("Generico.pnbDetalle", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbEditar() As String
        Get
            Return ResourceManager.GetString("Generico.pnbEditar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbEntrada() As String
        Get
            Return ResourceManager.GetString("Generico.pnbEntrada", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbFicha() As String
        Get
            Return ResourceManager.GetString("Generico.pnbFicha", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbGenerar() As String
        Get
            Return ResourceManager.GetString("Generico.pnbGenerar", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbImprimir() As String
        Get
            Return ResourceManager.GetString("Generico.pnbImprimir", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbLista() As String
        Get
            Return ResourceManager.GetString("Generico.pnbLista", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbNuevo() As String
        Get
            Return ResourceManager.GetString("Generico.pnbNuevo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbSalida() As String
        Get
            Return ResourceManager.GetString("Generico.pnbSalida", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbSalir() As String
        Get
            Return ResourceManager.GetString("Generico.pnbSalir", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbSiguiente() As String
        Get
            Return ResourceManager.GetString("Generico.pnbSiguiente", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_pnbVerDocumento() As String
        Get
            Return ResourceManager.GetString("Generico.pnbVerDocumento", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Posicion() As String
        Get
            Return ResourceManager.GetString("Generico.Posicion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Referencia() As String
        Get
            Return ResourceManager.GetString("Generico.Referencia", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Seccion() As String
        Get
            Return ResourceManager.GetString("Generico.Seccion", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_SeleccionImagen() As String
        Get
            Return ResourceManager.GetString("Generico.SeleccionImagen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Si() As String
        Get
            Return ResourceManager.GetString("Generico.Si", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Subfamilia() As String
        Get
            Return ResourceManager.GetString("Generico.Subfamilia", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Tamaño() As String
        Get
            Return ResourceManager.GetString("Generico.Tamaño", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Ticket() As String
        Get
            Return ResourceManager.GetString("Generico.Ticket", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Tienda() As String
        Get
            Return ResourceManager.GetString("Generico.Tienda", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Total() As String
        Get
            Return ResourceManager.GetString("Generico.Total", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Venta() As String
        Get
            Return ResourceManager.GetString("Generico.Venta", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Ventas() As String
        Get
            Return ResourceManager.GetString("Generico.Ventas", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_VerSoloImagen() As String
        Get
            Return ResourceManager.GetString("Generico.VerSoloImagen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Generico_Visible() As String
        Get
            Return ResourceManager.GetString("Generico.Visible", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Mesa_Adjunta() As String
        Get
            Return ResourceManager.GetString("Mesa.Adjunta", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Mesa_EnEstaCaja() As String
        Get
            Return ResourceManager.GetString("Mesa.EnEstaCaja", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Mesa_EnOtraCaja() As String
        Get
            Return ResourceManager.GetString("Mesa.EnOtraCaja", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Mesa_EnUso() As String
        Get
            Return ResourceManager.GetString("Mesa.EnUso", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Mesa_EnUso1() As String
        Get
            Return ResourceManager.GetString("Mesa.EnUso1", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Mesa_Libre() As String
        Get
            Return ResourceManager.GetString("Mesa.Libre", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Mesa_Ocupada() As String
        Get
            Return ResourceManager.GetString("Mesa.Ocupada", resourceCulture)
        End Get
    End Property
End Class
