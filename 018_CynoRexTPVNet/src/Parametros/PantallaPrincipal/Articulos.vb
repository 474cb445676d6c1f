' Loads the article button bar settings once per process into shared fields: grid, fonts, colour
' list, image folder and extension, stock and price display, alignment and button selection.
' Values are normalised in the same way as the other bars. The stock and price keys are read only
' when Parametros.General.Configuracion.blnActivarTallasYColores is False. That class must
' therefore be loaded before this constructor runs.
Namespace Parametros.PantallaPrincipal
Public Class Articulos
    Public Shared Instancia As Integer = 0

    Public Sub New()
        Dim strSeccion As String = "PantallaPrincipal"
        Dim strElemento As String = "Articulos"
        Dim strValor As String
        Dim intTokens As Integer
        Dim i As Integer
        Dim strToken As String
        If Instancia = 0 Then
            Instancia = 1

            ' Here intBarraColumnas is an Integer, so the Double from Val is rounded on
            ' assignment: "6.7" gives 7.
            intBarraColumnas = Val(CargaValor(strSeccion, strElemento, "BarraColumnas", "6"))
            intBarraFilas = Val(CargaValor(strSeccion, strElemento, "BarraFilas", "3"))
            ' Fuente botones
            strValor = CargaValor(strSeccion, strElemento, "BarraFuente", "")
            fntBarraFuente = StrFont2Font(strValor)
            ' Created before the colour check, so callers always get a list, which is empty when
            ' colours are off.
            arlBarraListaColores = New ArrayList
            blnBarraUsarColores = CargaValor(strSeccion, strElemento, "BarraUsarColores", "0") = "1"
            If blnBarraUsarColores Then
                strValor = CargaValor(strSeccion, strElemento, "BarraListaColores", "")
                If strValor.Length > 0 Then
                    ' Splits the ";"-separated Win32 colour integers and converts each one in
                    ' order.
                    intTokens = TelviZa.Helpers.String.NumToken(strValor & ";", ";")
                    For i = 1 To intTokens
                        strToken = TelviZa.Helpers.String.Token(strValor, i, ";")
                        arlBarraListaColores.Add(ColorTranslator.FromWin32(strToken))
                    Next i
                End If
            End If
            intBarraMaxAltoBoton = Val(CargaValor(strSeccion, strElemento, "BarraMaxAltoBoton", "50"))
            blnBarraMostrarImagen = CargaValor(strSeccion, strElemento, "BarraMostrarImagen", "0") = "1"
            'Campo para la imagen
            intBarraCampoImagen = CargaValor(strSeccion, strElemento, "BarraCampoImagen", "0")
            'Directorio de las imágenes
            strBarraDirectorioImagenes = CargaValor(strSeccion, strElemento, "BarraDirectorioImagenes", Application.StartupPath & "\Imagenes\")
            ' An empty folder setting becomes "\"; "D:\Fotos" becomes "D:\Fotos\".
            If Right(strBarraDirectorioImagenes, 1) <> "\" Then
                strBarraDirectorioImagenes = strBarraDirectorioImagenes & "\"
            End If
            'Extensión de las imágenes
            strBarraExtensionFicheroImagen = CargaValor(strSeccion, strElemento, "BarraExtensionFicheroImagen", "jpg")
            ' "png" becomes ".png"; a value already starting with a dot is left unchanged.
            If Left(strBarraExtensionFicheroImagen, 1) <> "." Then
                strBarraExtensionFicheroImagen = "." & strBarraExtensionFicheroImagen
            End If
            ' ver sólo la imagen
            blnVerSoloFoto = CargaValor(strSeccion, strElemento, "MostrarSoloImagen", "0") = "1"
            intBarraEspacioImagenTexto = Val(CargaValor(strSeccion, strElemento, "BarraEspacioImagenTexto", "15"))
            blnBarraOcultarFondoColor = CargaValor(strSeccion, strElemento, "BarraOcultarFondoColor", "0") = "1"
            ' With tallas y colores active, both keys are skipped and the flags keep their initial
            ' False.
            If Not Parametros.General.Configuracion.blnActivarTallasYColores Then
                blnVerStock = CargaValor(strSeccion, strElemento, "VerStockBoton", "0") = "1"
                blnVerPrecio = CargaValor(strSeccion, strElemento, "VerPrecioBoton", "0") = "1"
            End If
            strAlineacionImagen = CargaValor(strSeccion, strElemento, "AlineacionImagen", "C").ToUpper
            strValor = CargaValor(strSeccion, strElemento, "BarraFuenteSeleccionada", "")
            ' ";italic" is appended to the stored font text before conversion, which the plain
            ' BarraFuente does not get.
            fntBarraFuenteSeleccionada = StrFont2Font(strValor & ";italic")
            blnActivarSeleccionBoton = CargaValor(strSeccion, strElemento, "ActivarSeleccionBoton", "0") = "1"

        End If
    End Sub

    Public Shared intBarraColumnas As Integer
    Public Shared intBarraFilas As Integer
    Public Shared fntBarraFuente As System.Drawing.Font
    Public Shared arlBarraListaColores As ArrayList

    Public Shared intBarraMaxAltoBoton As Integer
    Public Shared blnBarraUsarColores As Boolean
    Public Shared blnBarraMostrarImagen As Boolean
    Public Shared intBarraCampoImagen As Integer
    Public Shared strBarraDirectorioImagenes As String
    Public Shared strBarraExtensionFicheroImagen As String
    Public Shared blnVerSoloFoto As Boolean
    Public Shared intBarraEspacioImagenTexto As Integer
    Public Shared blnBarraOcultarFondoColor As Boolean

    ''' <summary>
    ''' These explicit False initialisers matter because the constructor may skip assigning these
    ''' two flags.
    ''' </summary>
    Public Shared blnVerStock As Boolean = False
    Public Shared blnVerPrecio As Boolean = False
    Public Shared strAlineacionImagen As String
    Public Shared fntBarraFuenteSeleccionada As System.Drawing.Font
    Public Shared blnActivarSeleccionBoton As Boolean

End Class
End Namespace
