Namespace Parametros.Articulos

    ''' <summary>
    ''' List-screen settings for articles, loaded once behind the Instancia guard. This Formulario
    ''' is separate from the one in ArqueoDeCaja, with its own flag and fields.
    ''' </summary>
    Public Class Formulario

        Public Shared Instancia As Integer = 0

        Public Shared blnPantallaGris As Boolean ' "Articulos", "Formulario", "PantallaGris"

        Public Shared blnCondicionLike As Boolean ' "Articulos", "Formulario", "CondicionLike"
        Public Shared blnOrdenarPorDescripcion As Boolean ' "Articulos", "Formulario", "OrdernarPorDescripcion"
        Public Shared blnMostrarImagen As Boolean ' "Articulos", "Formulario", "MostrarImagen"
        Public Shared intCampoImagen As Integer ' "Articulos", "Formulario", "CampoImagen"
        Public Shared strDirectorioImagenes As String ' "Articulos", "Formulario", "DirectorioImagenes"
        Public Shared strExtensionFicheroImagen As String ' "Articulos", "Formulario", "ExtensionFicheroImagen"
        Public Shared fntFuenteLineasLista As System.Drawing.Font ' "Articulos", "Formulario", "FuenteLineasLista"
        Public Shared fntFuenteCabeceraLista As System.Drawing.Font ' "Articulos", "Formulario", "FuenteCabeceraLista"
        Public Shared blnVerStock As Boolean ' "Articulos", "Formulario", "VerColumnaStock","1"
        Public Shared blnVerPromocion As Boolean ' "Articulos", "Formulario", "VerColumnaPromocion"
        Public Shared blnRefrescarAutomaticamente As Boolean ' "Articulos", "Formulario", "RefrescarAutomaticamente","1"
        Public Shared blnFocoEnFiltro As Boolean ' "Articulos", "Formulario", "FocoEnFiltro","0"
        Public Shared blnTallasYColoresMultipleSeleccion As Boolean ' "Articulos", "Formulario", "TallasYColoresMultipleSeleccion","0"
        Public Shared intRegistrosConsultaArticulos As Integer
        Public Shared strMostrarAlmacenesEnStock As String ' "Articulos", "Formulario", "MostrarAlmacenesEnStock"
        Public Shared blnAceptarConDobleClick As Boolean ' "Articulos", "Formulario", "AceptarConDobleClick"

        ' Solo muestra los proveedores del articulo:
        Public Shared blnOcultarProveedorSiFranquicia As Boolean ' "Articulos", "Formulario", "OcultarProveedorSiFranquicia"

        Sub New()
            Dim strCentro As String = "Articulos"
            Dim strFuente As String
            Dim strUnidad As String = "Formulario"

            ' Set before the reads, so a second construction keeps the first values even if a read
            ' below threw part-way.
            If Formulario.Instancia = 0 Then
                Formulario.Instancia = 1

                Formulario.blnPantallaGris = (CargaValor(strCentro, strUnidad, "PantallaGris", "0") = "1") ' "Articulos", "Formulario", "PantallaGris"

                ' The flags in this block are true only for exactly "1"; a missing key falls back
                ' to the default given in each call.
                Formulario.blnCondicionLike = (CargaValor(strCentro, strUnidad, "CondicionLike", "0") = "1") ' "Articulos", "Formulario", "CondicionLike"
                ' The key is read with this exact spelling. Changing it would stop finding the
                ' values already stored under it.
                Formulario.blnOrdenarPorDescripcion = (CargaValor(strCentro, strUnidad, "OrdernarPorDescripcion", "0") = "1") ' "Articulos", "Formulario", "OrdernarPorDescripcion"
                Formulario.blnMostrarImagen = (CargaValor(strCentro, strUnidad, "MostrarImagen", "0") = "1") ' "Articulos", "Formulario", "MostrarImagen"
                ' CInt throws on empty or non-numeric text, which ends the load here and leaves
                ' the later fields unset.
                Formulario.intCampoImagen = CInt(CargaValor(strCentro, strUnidad, "CampoImagen", "0")) ' "Articulos", "Formulario", "CampoImagen"
                ' The default folder is the executable's folder plus "\Imagenes\".
                Formulario.strDirectorioImagenes = CargaValor(strCentro, strUnidad, "DirectorioImagenes", Application.StartupPath & "\Imagenes\") ' "Articulos", "Formulario", "DirectorioImagenes"
                ' A trailing backslash is added so a file name can be appended directly, e.g.
                ' "D:\Fotos" becomes "D:\Fotos\". An empty stored value becomes just "\".
                If Microsoft.VisualBasic.Right(Formulario.strDirectorioImagenes, 1) <> "\" Then Formulario.strDirectorioImagenes = Formulario.strDirectorioImagenes & "\"
                Formulario.strExtensionFicheroImagen = CargaValor(strCentro, strUnidad, "ExtensionFicheroImagen", "jpg") ' "Articulos", "Formulario", "ExtensionFicheroImagen"
                ' A leading dot is added when it is missing, e.g. "png" becomes ".png" while
                ' ".png" stays as it is. An empty stored value becomes ".".
                If Microsoft.VisualBasic.Left(Formulario.strExtensionFicheroImagen, 1) <> "." Then Formulario.strExtensionFicheroImagen = "." + Formulario.strExtensionFicheroImagen
                ' Font keys default to an empty string; StrFont2Font decides the resulting font.
                strFuente = CargaValor(strCentro, strUnidad, "FuenteLineasLista", "") ' "Articulos", "Formulario", "FuenteLineasLista"
                Formulario.fntFuenteLineasLista = StrFont2Font(strFuente)
                strFuente = CargaValor(strCentro, strUnidad, "FuenteCabeceraLista", "") ' "Articulos", "Formulario", "FuenteCabeceraLista"
                Formulario.fntFuenteCabeceraLista = StrFont2Font(strFuente)
                ' This key and RefrescarAutomaticamente default to "1". The stock column and
                ' automatic refresh are therefore on unless a value other than "1" is stored.
                Formulario.blnVerStock = (CargaValor(strCentro, strUnidad, "VerColumnaStock", "1") = "1") ' "Articulos", "Formulario", "VerColumnaStock","1"
                Formulario.blnVerPromocion = (CargaValor(strCentro, strUnidad, "VerColumnaPromocion", "0") = "1") ' "Articulos", "Formulario", "VerColumnaPromocion"
                Formulario.blnRefrescarAutomaticamente = (CargaValor(strCentro, strUnidad, "RefrescarAutomaticamente", "1") = "1") ' "Articulos", "Formulario", "RefrescarAutomaticamente","1"
                Formulario.blnFocoEnFiltro = (CargaValor(strCentro, strUnidad, "FocoEnFiltro", "0") = "1") ' "Articulos", "Formulario", "FocoEnFiltro","0"
                Formulario.blnTallasYColoresMultipleSeleccion = (CargaValor(strCentro, strUnidad, "TallasYColoresMultipleSeleccion", "0") = "1") ' "Articulos", "Formulario", "TallasYColoresMultipleSeleccion","0"
                ' Kept as raw text; nothing here parses it.
                Formulario.strMostrarAlmacenesEnStock = CargaValor(strCentro, strUnidad, "MostrarAlmacenesEnStock", "") ' "Articulos", "Formulario", "MostrarAlmacenesEnStock"
                Formulario.blnAceptarConDobleClick = (CargaValor(strCentro, strUnidad, "AceptarConDobleClick", "0") = "1") ' "Articulos", "Formulario", "AceptarConDobleClick"

                ' Solo muestra los proveedores del articulo:
                Formulario.blnOcultarProveedorSiFranquicia = (CargaValor(strCentro, strUnidad, "OcultarProveedorSiFranquicia", "0") = "1") ' "Articulos", "Formulario", "OcultarProveedorSiFranquicia"

            End If

        End Sub


    End Class

    ''' <summary>
    ''' Breakdown settings. Unlike the other classes, its two flags use CBool: "0" gives false and
    ''' any other number, such as "2" or "-1", gives true. "True" and "False" are accepted; any
    ''' other text, including empty, throws.
    ''' </summary>
    Public Class Desglose

        Public Shared Instancia As Integer = 0

        Public Shared intFilas As Integer ' "Articulos", "Desglose", "BarraFilas"
        Public Shared blnVerModeloStock As Boolean ' "Articulos", "Desglose", "VerStock"
        Public Shared blnVerModeloPrecio As Boolean ' "Articulos", "Desglose", "VerPrecio"
        Public Shared fntFuente As System.Drawing.Font ' "Articulos", "Desglose", "Fuente"

        Sub New()
            Dim strCentro As String = "Articulos"
            Dim strFuente As String
            Dim strUnidad As String = "Desglose"

            If Desglose.Instancia = 0 Then
                Desglose.Instancia = 1

                ' CInt throws on non-numeric text, so a bad row count stops the load before the
                ' flags and the font.
                Desglose.intFilas = CInt(CargaValor(strCentro, strUnidad, "BarraFilas", "0")) ' "Articulos", "Desglose", "BarraFilas"
                Desglose.blnVerModeloStock = CBool(CargaValor(strCentro, strUnidad, "VerStock", "0")) ' "Articulos", "Desglose", "VerStock"
                strFuente = CargaValor(strCentro, strUnidad, "Fuente", "") ' "Articulos", "Desglose", "Fuente"
                Desglose.fntFuente = StrFont2Font(strFuente)
                Desglose.blnVerModeloPrecio = CBool(CargaValor(strCentro, strUnidad, "VerPrecio", "0"))

            End If
        End Sub
    End Class

End Namespace
