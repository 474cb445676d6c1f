' Loads the table-selection screen settings from the "SeleccionMesa/Formulario" group into shared
' fields on the first construction only. The settings cover the grey screen, the bar's font,
' colours, grid size and button height, and the section label. An optional semicolon list fills
' the zero-seller colour and the colour list. A comma list names the sections to hide. The general
' sector setting can override one flag, so General.Configuracion must already be loaded.
Namespace Parametros.SeleccionMesa
    Public Class Formulario
        Public Shared blnPantallaGris As Boolean
        Public Shared fntBarraFuente As System.Drawing.Font
        Public Shared blnBarraUsarColores As Boolean
        Public Shared arlBarraListaColores As ArrayList
        Public Shared intBarraColumnas As Integer
        Public Shared intBarraFilas As Integer
        Public Shared intBarraMaxAltoBoton As Integer
        Public Shared clrVendedorCero As System.Drawing.Color
        Public Shared blnMostrarVentasEnReposoVacias As Boolean
        Public Shared blnPantallaCompleta As Boolean
        Public Shared blnVerSoloFoto As Boolean
        Public Shared intBarraEspacioImagenTexto As Integer
        Public Shared sLiteralSala As String
        Public Shared sSeccionesOcultar() As String
        Public Shared blnSeleccionAutomatica As Boolean
        Public Shared blnIgnorarContraseña As Boolean
        Public Shared blnMostrarClienteBoton As Boolean
        Public Shared blnMostrarVendedorBotonRES As Boolean

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim strSeccion As String = "SeleccionMesa"
            Dim strGrupo As String = "Formulario"

            If Instancia = 0 Then
                Instancia = 1

                blnPantallaGris = CargaValor(strSeccion, strGrupo, "PantallaGris", "0").ToUpper = "1"

                Dim strAux As String
                Dim intToken As Integer, intI As Integer

                strAux = CargaValor(strSeccion, strGrupo, "BarraFuente", "")
                fntBarraFuente = StrFont2Font(strAux)

                blnBarraUsarColores = CargaValor(strSeccion, strGrupo, "BarraUsarColores", "0") = "1"

                blnMostrarVentasEnReposoVacias = CargaValor(strSeccion, strGrupo, "MostrarVentasEnReposoVacias", "0") = "1"

                ' When the sector is "RES" (any case), empty idle sales are always shown, whatever
                ' the stored value says.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                    If blnMostrarVentasEnReposoVacias = False Then blnMostrarVentasEnReposoVacias = True
                End If

                ' The list is always created, so it is empty rather than Nothing when colours are
                ' off or no list is stored.
                arlBarraListaColores = New ArrayList
                If blnBarraUsarColores Then
                    strAux = CargaValor(strSeccion, strGrupo, "BarraListaColores", "")

                    If strAux.Length > 0 Then
                        ' The first token sets clrVendedorCero, and tokens 2 through intToken fill
                        ' the colour list in order. If the first token is not converted,
                        ' clrVendedorCero keeps its default value.
                        intToken = TelviZa.Helpers.String.NumToken(strAux & ";", ";")

                        ' Each token is read three ways. A numeric token is a Win32 colour. A
                        ' token starting with "FF" (any case) drops those two characters and the
                        ' rest is read as HTML hex, e.g. "FF00FF00" becomes "#00FF00". Any other
                        ' token is looked up as a colour name.
                        If IsNumeric(TelviZa.Helpers.String.Token(strAux, 1, ";")) Then
                            clrVendedorCero = ColorTranslator.FromWin32(TelviZa.Helpers.String.Token(strAux, 1, ";"))
                        Else
                            If Mid(TelviZa.Helpers.String.Token(strAux, 1, ";"), 1, 2).ToUpper = "FF" Then
                                clrVendedorCero = ColorTranslator.FromHtml("#" & Mid(TelviZa.Helpers.String.Token(strAux, 1, ";"), 3))
                            Else
                                clrVendedorCero = Drawing.Color.FromName(TelviZa.Helpers.String.Token(strAux, 1, ";"))
                            End If
                        End If

                        For intI = 2 To intToken
                            Dim strColor As String
                            strColor = TelviZa.Helpers.String.Token(strAux, intI, ";")

                            If IsNumeric(strColor) Then
                                arlBarraListaColores.Add(ColorTranslator.FromWin32(strColor))
                            Else
                                If Mid(strColor, 1, 2).ToUpper = "FF" Then
                                    arlBarraListaColores.Add(ColorTranslator.FromHtml("#" & Mid(strColor, 3)))
                                Else
                                    arlBarraListaColores.Add(Drawing.Color.FromName(strColor))
                                End If
                            End If
                        Next
                    End If
                End If

                ' Val reads only the leading number, so "3x" gives 3 and non-numeric text gives 0.
                intBarraFilas = Val(CargaValor(strSeccion, strGrupo, "BarraFilas", "2"))
                intBarraColumnas = Val(CargaValor(strSeccion, strGrupo, "BarraColumnas", "4"))
                intBarraMaxAltoBoton = Val(CargaValor(strSeccion, strGrupo, "BarraMaxAltoBoton", "45"))
                blnPantallaCompleta = CargaValor(strSeccion, strGrupo, "PantallaCompleta", "0") = "1"
                blnVerSoloFoto = CargaValor(strSeccion, strGrupo, "MostrarSoloImagen", "0") = "1"
                blnSeleccionAutomatica = (CargaValor(strSeccion, strGrupo, "SeleccionAutomatica", "0") = "1")
                intBarraEspacioImagenTexto = Val(CargaValor(strSeccion, strGrupo, "BarraEspacioImagenTexto", "15"))
                ' An empty stored label falls back to the translated "Generico/Seccion" text. IIf
                ' evaluates both branches, so CargaValor runs twice.
                sLiteralSala = IIf(CargaValor(strSeccion, strGrupo, "LiteralSala", "") = "", CadenaTraducida("Generico", "Seccion"), CargaValor(strSeccion, strGrupo, "LiteralSala", ""))

                blnIgnorarContraseña = CargaValor(strSeccion, strGrupo, "IgnorarContraseña", "0") = "1"

                ' Line breaks are removed before splitting on commas. Spaces are not trimmed, so
                ' "A, B" gives "A" and " B". An empty value leaves sSeccionesOcultar as Nothing,
                ' which readers must check for.
                strAux = CargaValor(strSeccion, strGrupo, "SeccionesOcultar", "")
                strAux = Replace(strAux, vbCrLf, "")
                If Not strAux Is Nothing AndAlso strAux.Length > 0 Then
                    sSeccionesOcultar = Split(strAux, ",")
                Else
                    sSeccionesOcultar = Nothing
                End If

                blnMostrarClienteBoton = (CargaValor(strSeccion, strGrupo, "MostrarClienteBoton", "0") = "1")

                blnMostrarVendedorBotonRES = (CargaValor(strSeccion, strGrupo, "MostrarVendedorBotonRES", "0") = "1")
            End If
        End Sub
    End Class
End Namespace
