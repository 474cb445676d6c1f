' Strongly typed access to the Imagenes resource set (CynoRex.Tpv.Net.Imagenes) that the form
' designers read, e.g. Imagenes.Catalan_png is the image "Catalan.png".
Friend Class Imagenes

    Private Shared ReadOnly oRecursos As New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")

    Friend Shared ReadOnly Property Catalan_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Catalan.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property Check() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Check"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property Espanol_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Espanol.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property Frances_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Frances.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Aceptar_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("General.Aceptar.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Borrar16_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("General.Borrar16.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Desactivado_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("General.Desactivado.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MarcaRegistradaVgeonCloud() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("General.MarcaRegistradaVgeonCloud"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Salir_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("General.Salir.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property General_WSKO_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("General.WSKO.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property Ingles_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Ingles.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property Portugues_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Portugues.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property Rumano_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Rumano.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property SydeRel() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("SydeRel"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property TelviZaTpvNet_jpg() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("TelviZaTpvNet.jpg"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property Visor_VisorStardustC_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("Visor.VisorStardustC.png"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property _24x24_General_Mobil_png() As System.Drawing.Bitmap
        Get
            Return CType(oRecursos.GetResource("24x24.General.Mobil.png"), System.Drawing.Bitmap)
        End Get
    End Property

End Class
