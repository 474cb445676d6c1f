' Reads the SubFamilias/Formulario parameters once through Shared.CargaValor and stores them in
' shared fields: bar font, colours, grid size, sort order and image settings. Each value that is
' missing uses its default. A conversion error is not caught here; it escapes to the Try in
' Shared's constructor.
Namespace Parametros.SubFamilias
    Public Class Formulario
        Public Shared Instancia As Integer = 0

        Public Shared fntBarraFuente As Font

        Public Shared blnPantallaGris, blnBarraUsarColores As Boolean
        ''' <summary>
        ''' Holds Color values, and is filled only when BarraUsarColores is "1". Otherwise it stays
        ''' empty but not Nothing.
        ''' </summary>
        Public Shared arlBarraListaColores As ArrayList
        Public Shared intBarraColumnas, intBarraFilas, intBarraMaxAltoBoton As Integer
        Public Shared blnOrdenarPorDescripcion As Boolean
        Public Shared strAlineacionImagen As String
        Public Shared intBarraCampoImagen As Integer
        Public Shared strBarraDirectorioImagenes As String
        Public Shared intBarraEspacioImagenTexto As Integer
        Public Shared blnBarraMostrarImagen As Boolean
        Public Shared strBarraExtensionFicheroImagen As String

        Public Sub New()
            Dim i, intNumeroDeColoresCampos As Integer
            Dim strAmbito As String = "SubFamilias"
            Dim strBarraFuente, strColor As String
            Dim strSeccion As String = "Formulario"

            If Instancia = 0 Then
                Instancia = 1

                ' Flags count as true only for the exact text "1". Any other stored value is
                ' false.
                blnPantallaGris = ([Shared].CargaValor(strAmbito, strSeccion, "PantallaGris", "0") = "1")

                strBarraFuente = [Shared].CargaValor(strAmbito, strSeccion, "BarraFuente", "")
                ' The default "" gives StrFont2Font an empty size, so the result is
                ' General.Configuracion's fallback font.
                fntBarraFuente = [Shared].StrFont2Font(strBarraFuente)

                blnBarraUsarColores = ([Shared].CargaValor(strAmbito, strSeccion, "BarraUsarColores", "0") = "1")

                'COLOR
                arlBarraListaColores = New ArrayList
                If blnBarraUsarColores Then
                    ' Expects semicolon-separated Win32 colour integers, for example "255;65280"
                    ' for red and then green. Win32 colours store red in the low byte. CInt throws
                    ' on a non-numeric entry.
                    strBarraFuente = [Shared].CargaValor(strAmbito, strSeccion, "BarraListaColores", "")

                    If strBarraFuente.Length > 0 Then
                        intNumeroDeColoresCampos = TelviZa.Helpers.String.NumToken(strBarraFuente & ";", ";")
                        For i = 1 To intNumeroDeColoresCampos
                            strColor = TelviZa.Helpers.String.Token(strBarraFuente, i, ";")
                            arlBarraListaColores.Add(System.Drawing.ColorTranslator.FromWin32(CInt(strColor)))
                        Next
                    End If
                End If

                ' Val reads the leading number and gives 0 for non-numeric text, so a bad value
                ' yields 0 rather than an error.
                intBarraFilas = Val([Shared].CargaValor(strAmbito, strSeccion, "BarraFilas", "2"))
                intBarraColumnas = Val([Shared].CargaValor(strAmbito, strSeccion, "BarraColumnas", "4"))
                intBarraMaxAltoBoton = Val([Shared].CargaValor(strAmbito, strSeccion, "BarraMaxAltoBoton", "45"))

                blnOrdenarPorDescripcion = ([Shared].CargaValor(strAmbito, strSeccion, "OrdenarPorDescripcion", "0") = "1")

                blnBarraMostrarImagen = ([Shared].CargaValor(strAmbito, strSeccion, "BarraMostrarImagen", "0") = "1")
                ' Unlike the Val reads, CInt throws on non-numeric text.
                intBarraCampoImagen = CInt([Shared].CargaValor(strAmbito, strSeccion, "BarraCampoImagen", "0"))

                strBarraDirectorioImagenes = [Shared].CargaValor(strAmbito, strSeccion, "BarraDirectorioImagenes", Application.StartupPath & "\Imagenes\")
                ' Ensures a trailing backslash, so a file name can be appended directly.
                If Right(strBarraDirectorioImagenes, 1) <> "\" Then strBarraDirectorioImagenes = strBarraDirectorioImagenes & "\"

                strBarraExtensionFicheroImagen = [Shared].CargaValor(strAmbito, strSeccion, "BarraExtensionFicheroImagen", "jpg")
                ' Ensures a leading dot, so "png" becomes ".png".
                If Left(strBarraExtensionFicheroImagen, 1) <> "." Then strBarraExtensionFicheroImagen = "." & strBarraExtensionFicheroImagen

                intBarraEspacioImagenTexto = Val([Shared].CargaValor(strAmbito, strSeccion, "BarraEspacioImagenTexto", "15"))

                ' Uppercased so that comparisons against letters such as the default "C" do not
                ' depend on case.
                strAlineacionImagen = [Shared].CargaValor(strAmbito, strSeccion, "AlineacionImagen", "C").ToUpper
            End If
        End Sub
    End Class
End Namespace
