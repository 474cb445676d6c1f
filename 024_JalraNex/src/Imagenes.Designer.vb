
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
 System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Class Imagenes
    
    Private Shared resourceMan As System.Resources.ResourceManager
    
    Private Shared resourceCulture As System.Globalization.CultureInfo
    
    <System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("JalraNex.Imagenes", GetType(Imagenes).Assembly)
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
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _32x32_General_Descripcion_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("32x32-General.Descripcion.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _32x32_General_Dinero_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("32x32-General.Dinero.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _32x32_General_Eliminar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("32x32-General.Eliminar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _32x32_General_Imprimir_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("32x32-General.Imprimir.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _32x32_General_Separar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("32x32-General.Separar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _32x32_General_Traspasar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("32x32-General.Traspasar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _32x32_General_Unir_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("32x32-General.Unir.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_Cobro_Facturar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-Cobro.Facturar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_ConfigurarINI_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-ConfigurarINI.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_DiarioCaja_Buscar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-DiarioCaja.Buscar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_DiarioCaja_Detalle_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-DiarioCaja.Detalle.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_DiarioCaja_ImprimirDetalle_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-DiarioCaja.ImprimirDetalle.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_DiarioCaja_ImprimirResumen_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-DiarioCaja.ImprimirResumen.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_DiarioCaja_Resumen_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-DiarioCaja.Resumen.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_DiarioCaja_VerTicket_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-DiarioCaja.VerTicket.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Aceptar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Aceptar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Activado_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Activado.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Anterior_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Anterior.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Articulos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Articulos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Buscar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Buscar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Cancelar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Cancelar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Cliente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Cliente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Desactivado_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Desactivado.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Dinero_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Dinero.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Salir_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Salir.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Siguiente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Siguiente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_TarjetaCredito_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.TarjetaCredito.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_General_Vendedor_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-General.Vendedor.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property _48x48_Mesas_Sala_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("48x48-Mesas.Sala.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Articulos_Ficha_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Articulos.Ficha.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Articulos_Lista_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Articulos.Lista.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property carrito_cliente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("carrito_cliente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Carrito_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Carrito.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property carrito_reloj_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("carrito_reloj.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Clientes_Ficha_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Clientes.Ficha.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Clientes_Lista_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Clientes.Lista.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ClienteSaldo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ClienteSaldo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Cobro_Facturar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Cobro.Facturar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property cocinero32_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("cocinero32.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property cocinero48_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("cocinero48.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property DiarioCaja_VerTicket_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DiarioCaja.VerTicket.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property dinero_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("dinero.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property FondoMaximizado_jpg() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("FondoMaximizado.jpg", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Aceptar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Aceptar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Activado_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Activado.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Anterior_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Anterior.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Anterior1_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Anterior1.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Bajar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Bajar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Borrar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Borrar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Buscar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Buscar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Cancelar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Cancelar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Cliente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Cliente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_ClienteAvanzada_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.ClienteAvanzada.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_ColorFuente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.ColorFuente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Desactivado_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Desactivado.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Detalle_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Detalle.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Dinero_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Dinero.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_DocNuevo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.DocNuevo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Editar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Editar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Entrada_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Entrada.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_EntradaMercancia_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.EntradaMercancia.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Impresora1_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Impresora1.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Impresora2_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Impresora2.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Impresora3_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Impresora3.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_ImprimirDetalle_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.ImprimirDetalle.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_ImprimirResumen_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.ImprimirResumen.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Insertar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Insertar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Intro_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Intro.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_MailLeido_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.MailLeido.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_MarcaRegistrada_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.MarcaRegistrada.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Mesa_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Mesa.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Next_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Next.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_PnlImagen_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.PnlImagen.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Previo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Previo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Puntos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Puntos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Refrescar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Refrescar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Resumen_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Resumen.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Salida_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Salida.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_SalidaMercancia_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.SalidaMercancia.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Salir_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Salir.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Seleccionar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Seleccionar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Series_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Series.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Siguiente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Siguiente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Siguiente1_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Siguiente1.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Subir_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Subir.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_TarjetaCredito_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.TarjetaCredito.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Teclado_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Teclado.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_Vendedor_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.Vendedor.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property General_VentasEnReposo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("General.VentasEnReposo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property LogoVG_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("LogoVG.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property mail_new_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("mail_new.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda100Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda100Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda10Cent_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda10Cent.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda10Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda10Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda1Cent_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda1Cent.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda1Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda1Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda200Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda200Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda20Cent_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda20Cent.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda20Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda20Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda2Cent_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda2Cent.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda2Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda2Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda500Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda500Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda50Cent_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda50Cent.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda50Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda50Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda5Cent_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda5Cent.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Moneda5Euro_gif() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Moneda5Euro.gif", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Pedidos_Cliente_Central_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Pedidos.Cliente_Central.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Pedidos_Reposicion_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Pedidos.Reposicion.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Separar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Separar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icono).
    '''</summary>
    Friend Shared ReadOnly Property TPV_ico() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("TPV.ico", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_Archivo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.Archivo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_ArchivoAccesoAOficina_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.ArchivoAccesoAOficina.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_ArchivoArticulos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.ArchivoArticulos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_ArchivoCamarero_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.ArchivoCamarero.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_ArchivoClientes_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.ArchivoClientes.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_ArchivoConfigurarTPV_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.ArchivoConfigurarTPV.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_ArchivoSalir_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.ArchivoSalir.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_ArchivoVendedores_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.ArchivoVendedores.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_Ayuda_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.Ayuda.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_AyudaAcercaDe_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.AyudaAcercaDe.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_AyudaIndice_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.AyudaIndice.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_AyudaSoporteTecnicoRemoto_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.AyudaSoporteTecnicoRemoto.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_Caja_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.Caja.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_CajaArqueoOCierreDeCaja_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.CajaArqueoOCierreDeCaja.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_CajaCobros_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.CajaCobros.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_CajaConsultaDiarioDeCaja_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.CajaConsultaDiarioDeCaja.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_CajaDeclaracionDeFondos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.CajaDeclaracionDeFondos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_CajaInicioDiaTurno_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.CajaInicioDiaTurno.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_CajaPagos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.CajaPagos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_CajaSalidaDeFondos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.CajaSalidaDeFondos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoAvisoCocina_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoAvisoCocina.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoBorrarLinea_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoBorrarLinea.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoBorrarVenta_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoBorrarVenta.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoCobrar_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoCobrar.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoDescuento_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoDescuento.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoImprimirTicket_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoImprimirTicket.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoNuevaVenta_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoNuevaVenta.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OcultoSeleccionarMesa_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OcultoSeleccionarMesa.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_Otros_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.Otros.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_OtrosCreacionMenu_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.OtrosCreacionMenu.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_Stocks_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.Stocks.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_StocksArticulosExtendido_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.StocksArticulosExtendido.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_StocksExistencias_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.StocksExistencias.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_StocksPedidosACentral_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.StocksPedidosACentral.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_StocksPropuestaDePedidoAutomatico_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.StocksPropuestaDePedidoAutomatico.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_StocksRecepcionDeMercancias_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.StocksRecepcionDeMercancias.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_StocksTraspasoAOtraTienda_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.StocksTraspasoAOtraTienda.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_Utilidades_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.Utilidades.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesAperturaDeCajon_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesAperturaDeCajon.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesCalculadora_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesCalculadora.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesCambioDeFecha_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesCambioDeFecha.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesComunicaciones_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesComunicaciones.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesConfigurarINI_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesConfigurarINI.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesControlHorario_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesControlHorario.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesCorreoElectronico_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesCorreoElectronico.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesImprimirDocumentos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesImprimirDocumentos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesInvertirSigno_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesInvertirSigno.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesLeerArticulosTerminalPortatil_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesLeerArticulosTerminalPortatil.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesMensajeria_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesMensajeria.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesShell_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesShell.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesTareaVGE_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesTareaVGE.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_UtilidadesVerUltimoTicket_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.UtilidadesVerUltimoTicket.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_Ventas_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.Ventas.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_VentasAlbaranesDeCliente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.VentasAlbaranesDeCliente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_VentasDiarioDeVentas_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.VentasDiarioDeVentas.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_VentasEncargosDeCliente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.VentasEncargosDeCliente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_VentasEnReposo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.VentasEnReposo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_VentasFacturaDeCliente_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.VentasFacturaDeCliente.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_VentasPresupuestos_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.VentasPresupuestos.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TPVTareas_VentasVentasPorArticulo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TPVTareas.VentasVentasPorArticulo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Unir_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Unir.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property VG40_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("VG40.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_Dorado_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.Dorado.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_DoradoLargo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.DoradoLargo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_Marron_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.Marron.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_MarronLargo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.MarronLargo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_NuevoMail_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.NuevoMail.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_Standard_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.Standard.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_StandardLargo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.StandardLargo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_Stardust_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.Stardust.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_StardustLargo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.StardustLargo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_VGEVerde_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.VGEVerde.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Visor_VGEVerdeLargo_png() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Visor.VGEVerdeLargo.png", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icono).
    '''</summary>
    Friend Shared ReadOnly Property TelviZa_ico() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("TelviZa.ico", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TelviZaLogo_jpg() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TelviZaLogo.jpg", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TelviZaTpvNet_jpg() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TelviZaTpvNet.jpg", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Class
