' Loads the "ArticulosHabituales" bar settings once per process into shared fields. These cover
' the article code list, grid, fonts, colour list, origin, image folder and extension, visibility,
' per-button extras and a highlight colour. Alternativos reads blnBarraVisible from here, so this
' constructor has to run before the one in Alternativos. Otherwise that bar's floating flag stays
' False.
Namespace Parametros.PantallaPrincipal
Public Class ArticulosHabituales
    Public Shared Instancia As Integer = 0

    Public Sub New()
        Dim strSeccion As String = "PantallaPrincipal"
        Dim strElemento As String = "ArticulosHabituales"
        Dim strValor As String
        Dim intTokens As Integer
        Dim i As Integer
        Dim strToken As String
        Dim strLista As String
        If Instancia = 0 Then
            Instancia = 1

            strValor = CargaValor(strSeccion, strElemento, "BarraCodigosDeArticulos", "")
            If strValor.Length > 0 Then
                strLista = ""
                ' strLista is reset to empty and passed to String2INClause with the text type and
                ' a "," separator. Whatever it holds after the call is stored.
                TelviZa.Helpers.SQL.String2INClause(strValor, TelviZa.Helpers.SQL.Tipo.Texto, strLista, ",")
                strBarraCodigosDeArticulos = strLista
            Else
                ' With no codes configured the list is the empty string, not Nothing.
                strBarraCodigosDeArticulos = ""
            End If
            ' Stored as text in a String field: "6abc" becomes "6".
            intBarraColumnas = Val(CargaValor(strSeccion, strElemento, "BarraColumnas", "6"))
            intBarraFilas = Val(CargaValor(strSeccion, strElemento, "BarraFilas", "2"))
            ' Fuente botones
            strValor = CargaValor(strSeccion, strElemento, "BarraFuente", "")
            fntBarraFuente = StrFont2Font(strValor)
            blnBarraUsarColores = CargaValor(strSeccion, strElemento, "BarraUsarColores", "0") = "1"
            ' Recreated empty each load, so with colours off the list exists but has no entries.
            arlBarraListaColores = New ArrayList
            If blnBarraUsarColores Then
                strValor = CargaValor(strSeccion, strElemento, "BarraListaColores", "")
                If strValor.Length > 0 Then
                    ' Each ";"-separated token is converted from a Win32 colour integer in order;
                    ' a non-numeric token throws on the implicit Integer conversion.
                    intTokens = TelviZa.Helpers.String.NumToken(strValor & ";", ";")
                    For i = 1 To intTokens
                        strToken = TelviZa.Helpers.String.Token(strValor, i, ";")
                        arlBarraListaColores.Add(ColorTranslator.FromWin32(strToken))
                    Next i
                End If
            End If
            intBarraMaxAltoBoton = Val(CargaValor(strSeccion, strElemento, "BarraMaxAltoBoton", "50"))
            ' Upper-cased so that a lower-case entry matches; the fallback is "E".
            strBarraOrigen = CargaValor(strSeccion, strElemento, "BarraOrigen", "E").ToUpper
            blnBarraMostrarImagen = CargaValor(strSeccion, strElemento, "BarraMostrarImagen", "0") = "1"
            'Campo para la imagen
            intBarraCampoImagen = CargaValor(strSeccion, strElemento, "BarraCampoImagen", "0")
            'Directorio de las imágenes
            strBarraDirectorioImagenes = CargaValor(strSeccion, strElemento, "BarraDirectorioImagenes", Application.StartupPath & "\Imagenes\")
            ' Guarantees a trailing backslash; an empty setting becomes "\".
            If Right(strBarraDirectorioImagenes, 1) <> "\" Then
                strBarraDirectorioImagenes = strBarraDirectorioImagenes & "\"
            End If
            'Extensión de las imágenes
            strBarraExtensionFicheroImagen = CargaValor(strSeccion, strElemento, "BarraExtensionFicheroImagen", "jpg")
            ' Guarantees a leading dot; "jpg" becomes ".jpg".
            If Left(strBarraExtensionFicheroImagen, 1) <> "." Then
                strBarraExtensionFicheroImagen = "." & strBarraExtensionFicheroImagen
            End If
            'Visible
            blnBarraVisible = CargaValor(strSeccion, strElemento, "BarraVisible", 1) = 1
            ' ver sólo la imagen
            blnVerSoloFoto = CargaValor(strSeccion, strElemento, "MostrarSoloImagen", "0") = "1"
            intBarraEspacioImagenTexto = Val(CargaValor(strSeccion, strElemento, "BarraEspacioImagenTexto", "15"))
            blnVerStock = CargaValor(strSeccion, strElemento, "VerStockBoton", "0") = "1"
            blnVerPrecio = CargaValor(strSeccion, strElemento, "VerPrecioBoton", "0") = "1"
            strAlineacionImagen = CargaValor(strSeccion, strElemento, "AlineacionImagen", "C").ToUpper
            strValor = CargaValor(strSeccion, strElemento, "BarraFuenteSeleccionada", "")
            ' ";italic" is appended to the stored text, so the selected-button font differs from
            ' BarraFuente.
            fntBarraFuenteSeleccionada = StrFont2Font(strValor & ";italic")
            blnActivarSeleccionBoton = CargaValor(strSeccion, strElemento, "ActivarSeleccionBoton", "0") = "1"
            ' The fallback highlight colour is given as a Win32 colour integer and converted with
            ' FromWin32 like the others.
            clrColorDestacadoEnTpv = ColorTranslator.FromWin32(CargaValor(strSeccion, strElemento, "ColorDestacadoEnTpv", 13619151))
        End If
    End Sub

    Public Shared strBarraCodigosDeArticulos As String
    ''' <summary>
    ''' String, unlike the Integer in Articulos; it holds the text of the Val result.
    ''' </summary>
    Public Shared intBarraColumnas As String
    Public Shared intBarraFilas As Integer
    Public Shared fntBarraFuente As System.Drawing.Font
    Public Shared arlBarraListaColores As ArrayList
    Public Shared intBarraMaxAltoBoton As Integer
    Public Shared strBarraOrigen As String
    Public Shared blnBarraUsarColores As Boolean
    Public Shared blnBarraMostrarImagen As Boolean
    Public Shared intBarraCampoImagen As Integer
    Public Shared strBarraDirectorioImagenes As String
    Public Shared strBarraExtensionFicheroImagen As String
    ''' <summary>
    ''' The fallback here is 1 (visible), unlike the 0 in Alternativos. The comparison is numeric,
    ''' so "01" also counts as visible.
    ''' </summary>
    Public Shared blnBarraVisible As Boolean
    Public Shared blnVerSoloFoto As Boolean
    Public Shared intBarraEspacioImagenTexto As Integer
    Public Shared blnVerStock As Boolean
    Public Shared blnVerPrecio As Boolean
    Public Shared strAlineacionImagen As String
    Public Shared fntBarraFuenteSeleccionada As System.Drawing.Font
    Public Shared blnActivarSeleccionBoton As Boolean
    Public Shared clrColorDestacadoEnTpv As Color
End Class
End Namespace
