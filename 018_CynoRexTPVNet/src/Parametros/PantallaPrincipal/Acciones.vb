' Reads the "PantallaPrincipal"/"Acciones" settings into shared fields the first time an Acciones
' object is built: button height, two fonts, colour switches, four button colours, photo switches
' and layout flags. Instancia becomes 1 before anything is read, so later constructions change
' nothing and every reader sees the first load. Reading a field before any construction gives its
' type default: 0, False, Nothing or an empty Color. Most switches are true only when the stored
' text is exactly "1".
Namespace Parametros.PantallaPrincipal
Public Class Acciones
    Public Shared Instancia As Integer = 0

    Public Sub New()
        Dim strSeccion As String = "PantallaPrincipal"
        Dim strElemento As String = "Acciones"
        Dim strValor As String
        If Instancia = 0 Then
            Instancia = 1
            ' Val keeps only the leading number of the text, so "70px" gives 70 and a non-numeric
            ' or empty value gives 0.
            intBarraAltoBoton = Val(CargaValor(strSeccion, strElemento, "BarraAltoBoton", "70"))
            ' Fuente botones
            strValor = CargaValor(strSeccion, strElemento, "BarraFuente", "")
            ' The normal font and the selected-button font are built separately from their own
            ' keys; an empty setting is passed on to StrFont2Font unchanged.
            fntBarraFuente = StrFont2Font(strValor)

            strValor = CargaValor(strSeccion, strElemento, "BarraFuenteSeleccionada", "")
            fntBarraFuenteSeleccionada = StrFont2Font(strValor)
            ' Usar colores
            blnBarraUsarColores = CargaValor(strSeccion, strElemento, "BarraUsarColores", "0") = "1"
            'Mostrar o no imagen en el botón
            blnBarraMostrarImagen = CargaValor(strSeccion, strElemento, "BarraMostrarImagen", "0") = "1"
            ' Each button colour is stored as a Win32 colour integer and converted with
            ' ColorTranslator.FromWin32, which takes red from the low byte, unlike Color.FromArgb.
            clrColorBotonSiguiente = ColorTranslator.FromWin32(CargaValor(strSeccion, strElemento, "ColorBotonSiguiente", 0))
            clrColorBotonControl = ColorTranslator.FromWin32(CargaValor(strSeccion, strElemento, "ColorBotonControl", 0))
            clrColorBotonAlt = ColorTranslator.FromWin32(CargaValor(strSeccion, strElemento, "ColorBotonAlt", 0))
            clrColorBotonMayusculas = ColorTranslator.FromWin32(CargaValor(strSeccion, strElemento, "ColorBotonMayusculas", 0))

            blnMostrarFotoArticulo = CargaValor(strSeccion, strElemento, "MostrarFotoArticulo", 0) = "1"
            blnMostrarFotoCliente = CargaValor(strSeccion, strElemento, "MostrarFotoCliente", 0) = "1"
            blnMostrarFotoVendedor = CargaValor(strSeccion, strElemento, "MostrarFotoVendedor", 0) = "1"

            blnAdaptarAGrid = CargaValor(strSeccion, strElemento, "AdaptarAGrid", 0) = "1"
            blnVertical = CargaValor(strSeccion, strElemento, "Vertical", 0) = "1"

            ' The row count is collapsed to two layouts. A value of 1 or less gives 1; this
            ' includes the 0 that Val returns for empty or non-numeric text. Anything larger gives
            ' 3, so "2" and "5" both end up as 3.
            intFilas = Val(CargaValor(strSeccion, strElemento, "Filas", "1"))
            If intFilas <= 1 Then
                intFilas = 1
            Else
                intFilas = 3
            End If
            blnImpresionMasivaDoc = CargaValor(strSeccion, strElemento, "ImpresionMasivaDoc", 0) = "1"

            blnAjustarControlesAutomaticamente = CargaValor(strSeccion, strElemento, "AjustarControlesAutomaticamente", 0) = "1"
        End If
    End Sub

    Public Shared intBarraAltoBoton As Integer
    Public Shared fntBarraFuente As System.Drawing.Font
    Public Shared fntBarraFuenteSeleccionada As System.Drawing.Font
    Public Shared blnBarraUsarColores As Boolean
    Public Shared blnBarraMostrarImagen As Boolean
    Public Shared clrColorBotonSiguiente As System.Drawing.Color
    Public Shared clrColorBotonControl As System.Drawing.Color
    Public Shared clrColorBotonAlt As System.Drawing.Color
    Public Shared clrColorBotonMayusculas As System.Drawing.Color
    Public Shared blnMostrarFotoArticulo As Boolean
    Public Shared blnMostrarFotoCliente As Boolean
    Public Shared blnMostrarFotoVendedor As Boolean

    Public Shared blnAdaptarAGrid As Boolean
    Public Shared blnVertical As Boolean
    Public Shared intFilas As Integer

    Public Shared blnImpresionMasivaDoc As Boolean

    Public Shared blnAjustarControlesAutomaticamente As Boolean

End Class
End Namespace
