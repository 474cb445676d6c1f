Namespace My.Resources

    Partial Friend Class CAT

        Friend Shared ReadOnly Property Licencia_msg_NoLicContact() As String
            Get
                Return ResourceManager.GetString("Licencia_msg_NoLicContact", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Licencia_msg_SuperadosDias() As String
            Get
                Return ResourceManager.GetString("Licencia_msg_SuperadosDias", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Licencia_msg_UsoCaducado() As String
            Get
                Return ResourceManager.GetString("Licencia_msg_UsoCaducado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Licencia_msg_UsuariosConcu() As String
            Get
                Return ResourceManager.GetString("Licencia_msg_UsuariosConcu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Licencia_msg_VersionDemo() As String
            Get
                Return ResourceManager.GetString("Licencia_msg_VersionDemo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Licencia_msg_VersionIncorrecta() As String
            Get
                Return ResourceManager.GetString("Licencia_msg_VersionIncorrecta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Licencia_msg_VersionIncorrecta1() As String
            Get
                Return ResourceManager.GetString("Licencia_msg_VersionIncorrecta1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Licencia_RegistroProducto() As String
            Get
                Return ResourceManager.GetString("Licencia_RegistroProducto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_CanceladaPorUsuario() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_CanceladaPorUsuario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_ErrorFormato() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_ErrorFormato", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_ErrorFormato1() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_ErrorFormato1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_ErrorLectura() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_ErrorLectura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_ErrorResultado() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_ErrorResultado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_Esperando() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_Esperando", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_EsperandoMovil() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_EsperandoMovil", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_LlamarEmisor() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_LlamarEmisor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_NoAcceso() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_NoAcceso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_TarjetaCaducada() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_TarjetaCaducada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_TarjetaDenegada() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_TarjetaDenegada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_TarjetaNegra() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_TarjetaNegra", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_TarjetaNoAcceso() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_TarjetaNoAcceso", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_TarjetaNoSoportada() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_TarjetaNoSoportada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_TarjetaRetirar() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_TarjetaRetirar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PasarelaPago_msg_VentaAprobada() As String
            Get
                Return ResourceManager.GetString("PasarelaPago_msg_VentaAprobada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_AlIniciar() As String
            Get
                Return ResourceManager.GetString("Sincronizar_AlIniciar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_AlIniciarInf() As String
            Get
                Return ResourceManager.GetString("Sincronizar_AlIniciarInf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_Inactividad() As String
            Get
                Return ResourceManager.GetString("Sincronizar_Inactividad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_InactividadInf() As String
            Get
                Return ResourceManager.GetString("Sincronizar_InactividadInf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_PeticionUsuario() As String
            Get
                Return ResourceManager.GetString("Sincronizar_PeticionUsuario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_SegundoPlano() As String
            Get
                Return ResourceManager.GetString("Sincronizar_SegundoPlano", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_SegundoPlanoInf() As String
            Get
                Return ResourceManager.GetString("Sincronizar_SegundoPlanoInf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_Venta() As String
            Get
                Return ResourceManager.GetString("Sincronizar_Venta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sincronizar_VentaInf() As String
            Get
                Return ResourceManager.GetString("Sincronizar_VentaInf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Visor_msg_CajaCerrada() As String
            Get
                Return ResourceManager.GetString("Visor_msg_CajaCerrada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Visor_msg_NuevaVenta() As String
            Get
                Return ResourceManager.GetString("Visor_msg_NuevaVenta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VisorInforme_FormText() As String
            Get
                Return ResourceManager.GetString("VisorInforme_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VisorInforme_msg_NoExisteDocumento() As String
            Get
                Return ResourceManager.GetString("VisorInforme_msg_NoExisteDocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VisorInforme_msg_NoExisteInforme() As String
            Get
                Return ResourceManager.GetString("VisorInforme_msg_NoExisteInforme", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VisorTicket_FormText() As String
            Get
                Return ResourceManager.GetString("VisorTicket_FormText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VisorTicket_msg_NoExisteTicket() As String
            Get
                Return ResourceManager.GetString("VisorTicket_msg_NoExisteTicket", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
