''' <summary>
''' Interfaz que debe implementar el control de progreso que se pasa a la funcion Sincronizar.vb
''' de la clase sincronizar.
''' </summary>
Public Interface IProgressCallback

    Sub Begin()
    Sub [SetText](ByVal text As String)
    ''' <summary>
    ''' End is a Visual Basic keyword, so the name must stay bracketed.
    ''' </summary>
    Sub [End]()

    ReadOnly Property [IsAborting]() As Boolean

End Interface
