' Loads the "Alternativos" button bar settings once per process into shared fields. These cover
' grid size, font, an optional colour list, image folder and extension, visibility, and per-button
' extras. Values are normalised as they load: the folder gets a trailing backslash, the extension
' a leading dot, and the alignment is upper-cased. The floating flag reads
' ArticulosHabituales.blnBarraVisible. ArticulosHabituales must therefore be constructed first, or
' that flag is always False.
Namespace Parametros.PantallaPrincipal
Public Class Alternativos
    Public Shared Instancia As Integer = 0

    Public Sub New()
        Dim strSeccion As String = "PantallaPrincipal"
        Dim strElemento As String = "Alternativos"
        Dim strValor As String
        Dim intTokens As Integer
        Dim i As Integer
        Dim strToken As String
        If Instancia = 0 Then
            Instancia = 1
            ' intBarraColumnas is declared as String, so the number from Val is stored as text:
            ' "6abc" becomes "6".
            intBarraColumnas = Val(CargaValor(strSeccion, strElemento, "BarraColumnas", "6"))
            intBarraFilas = Val(CargaValor(strSeccion, strElemento, "BarraFilas", "2"))
            ' Fuente botones
            strValor = CargaValor(strSeccion, strElemento, "BarraFuente", "")
            fntBarraFuente = StrFont2Font(strValor)
            'Usar colores
            blnBarraUsarColores = CargaValor(strSeccion, strElemento, "BarraUsarColores", "0") = "1"
            ' The list is recreated empty before the check. With colours off or an empty
            ' BarraListaColores it holds no entries rather than being Nothing.
            arlBarraListaColores = New ArrayList
            If blnBarraUsarColores Then
                strValor = CargaValor(strSeccion, strElemento, "BarraListaColores", "")
                If strValor.Length > 0 Then
                    ' The setting is split on ";" and each token, a Win32 colour integer, is
                    ' converted in order. A non-numeric token fails the implicit String-to-Integer
                    ' conversion with an InvalidCastException.
                    intTokens = TelviZa.Helpers.String.NumToken(strValor & ";", ";")
                    For i = 1 To intTokens
                        strToken = TelviZa.Helpers.String.Token(strValor, i, ";")
                        arlBarraListaColores.Add(ColorTranslator.FromWin32(strToken))
                    Next i
                End If
            End If
            intBarraMaxAltoBoton = Val(CargaValor(strSeccion, strElemento, "BarraMaxAltoBoton", "50"))
            'Mostrar imagen en el botón
            blnBarraMostrarImagen = CargaValor(strSeccion, strElemento, "BarraMostrarImagen", "0") = "1"
            'Campo para la imagen
            intBarraCampoImagen = CargaValor(strSeccion, strElemento, "BarraCampoImagen", "0")
            'Directorio de las imágenes
            strBarraDirectorioImagenes = CargaValor(strSeccion, strElemento, "BarraDirectorioImagenes", Application.StartupPath & "\Imagenes\")
            ' Ensures the folder ends in a backslash so a file name can be appended directly:
            ' "C:\Img" becomes "C:\Img\", and an empty setting becomes "\".
            If Right(strBarraDirectorioImagenes, 1) <> "\" Then
                strBarraDirectorioImagenes = strBarraDirectorioImagenes & "\"
            End If
            'Extensión de las imágenes
            strBarraExtensionFicheroImagen = CargaValor(strSeccion, strElemento, "BarraExtensionFicheroImagen", "jpg")
            ' Ensures a leading dot: "jpg" becomes ".jpg", ".png" stays as it is, and an empty
            ' setting becomes ".".
            If Left(strBarraExtensionFicheroImagen, 1) <> "." Then
                strBarraExtensionFicheroImagen = "." & strBarraExtensionFicheroImagen
            End If

            'Visible
            blnBarraVisible = CargaValor(strSeccion, strElemento, "BarraVisible", 0) = 1

            'Ver sólo foto
            blnVerSoloFoto = CargaValor(strSeccion, strElemento, "MostrarSoloImagen", "0") = "1"

            'Espacio entre imagen y textos
            intBarraEspacioImagenTexto = Val(CargaValor(strSeccion, strElemento, "BarraEspacioImagenTexto", "15"))

            'Visible Flotante
            If blnBarraVisible AndAlso ArticulosHabituales.blnBarraVisible Then
                ' The floating setting is read only when this bar and the ArticulosHabituales bar
                ' are both visible; in every other case it is False.
                blnBarraFlotanteEnArticulosHabituales = (CargaValor(strSeccion, strElemento, "BarraFlotanteEnArticulosHabituales", "0") = "1")
            Else
                blnBarraFlotanteEnArticulosHabituales = False
            End If

            ' The result is converted implicitly to Integer, with 10 as the fallback argument.
            intTiempoInactividad = CargaValor(strSeccion, strElemento, "TiempoInactividad", 10)

            blnVerStock = CargaValor(strSeccion, strElemento, "VerStockBoton", "0") = "1"
            blnVerPrecio = CargaValor(strSeccion, strElemento, "VerPrecioBoton", "0") = "1"

            ' Upper-cased so that "c" and "C" match the same alignment; the fallback is "C".
            strAlineacionImagen = CargaValor(strSeccion, strElemento, "AlineacionImagen", "C").ToUpper
            blnAñadirComoArticulo = CargaValor(strSeccion, strElemento, "AñadirComoArticulo", "0") = "1"

            blnIncorporarAutomaticamente = CargaValor(strSeccion, strElemento, "IncorporarAutomaticamente", "0") = "1"
        End If
    End Sub

    Public Shared intBarraColumnas As String
    Public Shared intBarraFilas As Integer
    Public Shared fntBarraFuente As System.Drawing.Font
    Public Shared arlBarraListaColores As ArrayList
    Public Shared intBarraMaxAltoBoton As Integer
    Public Shared blnBarraUsarColores As Boolean
    Public Shared blnBarraMostrarImagen As Boolean
    Public Shared intBarraCampoImagen As Integer
    Public Shared strBarraDirectorioImagenes As String
    Public Shared strBarraExtensionFicheroImagen As String
    Public Shared blnBarraVisible As Boolean
    Public Shared blnVerSoloFoto As Boolean
    Public Shared intBarraEspacioImagenTexto As Integer
    Public Shared blnBarraFlotanteEnArticulosHabituales As Boolean
    Public Shared intTiempoInactividad As Integer
    Public Shared blnVerStock As Boolean
    Public Shared blnVerPrecio As Boolean
    Public Shared strAlineacionImagen As String
    Public Shared blnAñadirComoArticulo As Boolean

    Public Shared blnIncorporarAutomaticamente As Boolean
End Class
End Namespace
