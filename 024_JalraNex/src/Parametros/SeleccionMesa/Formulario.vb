' Loads the settings stored under scope SeleccionMesa and section Formulario into public shared
' fields, and turns the stored font and color strings into Font and Color values. The constructor
' is the only code that fills these fields. The first instance that gets a table back reads and
' parses it, and later instances leave the shared values untouched. StrFont2Font is shared as
' well, so a font string can be converted without creating an instance.
Namespace Parametros.SeleccionMesa
    Public Class Formulario

        ''' <summary>
        ''' Starts empty so the length test before color parsing still works when no
        ''' BarraListaColores row was read.
        ''' </summary>
        Public Shared strListaColores As String = ""
        Public Shared fntBarraFuente As Font
        Public Shared strBarraFuente As String
        Public Shared blnBarraUsarColores As Boolean
        Public Shared arlBarraListaColores As ArrayList
        Public Shared intBarraColumnas As Integer
        Public Shared intBarraFilas As Integer
        Public Shared intBarraMaxAltoBoton As Integer
        Public Shared clrVendedorCero As Color
        Public Shared blnMostrarVentasEnReposoVacias As Boolean
        Public Shared blnVerSoloFoto As Boolean
        Public Shared intBarraEspacioImagenTexto As Integer '22/09/2016, área que queremos que ocupe la imagen
        Public Shared blnPantallaCompleta As Boolean 'PETICION HOSTELERIA PANTALLA COMPLETA

        ''' <summary>
        ''' Load flag shared by every instance. A value of 0 means nothing has been loaded yet. It
        ''' becomes 1 only when a query returns a table, so if every lookup returns Nothing, the
        ''' next instance tries again.
        ''' </summary>
        Public Shared Instancia As Integer = 0

        Sub New()

            Dim Ambito As String = "SeleccionMesa"
            Dim Seccion As String = "Formulario"

            If Instancia = 0 Then

                Dim dtDatos As DataTable
                Dim i As Integer
                Dim intContador As Integer
                Dim strToken As String, strToken1 As String


                ' The lookup falls back in three steps. It first reads rows for this store and
                ' this till, then rows for this store with till 0, then the general TpvParametros
                ' table with no store or till filter. Only the first step that returns rows is
                ' used; rows from different steps are never merged.
                Dim strWhere As String = "WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
                strWhere &= " AND Ambito='" & Ambito & "' AND Seccion='" & Seccion & "'"


                dtDatos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvParametrosAlternativos " & strWhere, False, True)
                If dtDatos Is Nothing OrElse dtDatos.Rows.Count = 0 Then
                    strWhere = "WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=0 AND Ambito='" & Ambito & "' AND Seccion='" & Seccion & "'"
                    dtDatos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvParametrosAlternativos " & strWhere, False, True)
                    If dtDatos Is Nothing OrElse dtDatos.Rows.Count = 0 Then
                        strWhere = "WHERE  Ambito='" & Ambito & "' AND Seccion='" & Seccion & "'"
                        dtDatos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvParametros " & strWhere, False, True)
                    End If
                End If


                ' Set before parsing when a table was read, so a conversion that throws below
                ' still leaves the load marked as done.
                If dtDatos IsNot Nothing Then Instancia = 1

                ' When no table came back, the upper bound is -1 and the loop does not run. Keys
                ' are compared in upper case, so the stored Clave matches whatever its case.
                ' Unknown keys are ignored, and a key that appears twice keeps its last value.
                For i = 0 To If(dtDatos Is Nothing, 0, dtDatos.Rows.Count) - 1
                    Select Case dtDatos.Rows(i)("Clave").ToString.ToUpper
                        Case "BarraFuente".ToUpper
                            strToken = dtDatos.Rows(i)("Valor")
                            strBarraFuente = strToken
                            ' strBarraFuente keeps the raw stored string, while fntBarraFuente
                            ' holds the parsed result.
                            fntBarraFuente = StrFont2Font(strToken)

                        Case "BarraUsarColores".ToUpper
                            blnBarraUsarColores = dtDatos.Rows(i)("Valor")
                            ' In sector RES this flag is forced to True whatever the stored value
                            ' says. The same rule applies to MostrarVentasEnReposoVacias,
                            ' MostrarSoloImagen and PantallaCompleta.
                            If Aplicacion.Sector.ToUpper = "RES" Then
                                If blnBarraUsarColores = False Then
                                    blnBarraUsarColores = True
                                End If
                            End If

                        Case "MostrarVentasEnReposoVacias".ToUpper
                            blnMostrarVentasEnReposoVacias = dtDatos.Rows(i)("Valor")
                            If Aplicacion.Sector.ToUpper = "RES" Then
                                If blnMostrarVentasEnReposoVacias = False Then
                                    blnMostrarVentasEnReposoVacias = True
                                End If
                            End If

                        Case "BarraListaColores".ToUpper
                            strListaColores = dtDatos.Rows(i)("Valor")

                        Case "BarraFilas".ToUpper
                            intBarraFilas = dtDatos.Rows(i)("Valor")

                        Case "BarraColumnas".ToUpper
                            intBarraColumnas = dtDatos.Rows(i)("Valor")

                        Case "BarraMaxAltoBoton".ToUpper
                            intBarraMaxAltoBoton = dtDatos.Rows(i)("Valor")

                        Case "MostrarSoloImagen".ToUpper
                            blnVerSoloFoto = dtDatos.Rows(i)("Valor")
                            If Aplicacion.Sector.ToUpper = "RES" Then
                                If blnVerSoloFoto = False Then
                                    blnVerSoloFoto = True
                                End If
                            End If
                        Case "BarraEspacioImagenTexto".ToUpper
                            intBarraEspacioImagenTexto = dtDatos.Rows(i)("Valor")

                            'PETICION HOSTELERIA PANTALLA COMPLETA
                        Case "PantallaCompleta".ToUpper
                            blnPantallaCompleta = dtDatos.Rows(i)("Valor")
                            If Aplicacion.Sector.ToUpper = "RES" Then
                                If blnPantallaCompleta = False Then
                                    blnPantallaCompleta = True
                                End If
                            End If

                    End Select
                Next


                ' The list is recreated empty on each load and is filled only when colors are
                ' enabled and a list string was read.
                arlBarraListaColores = New ArrayList

                If blnBarraUsarColores AndAlso strListaColores.Length > 0 Then
                    ' The first token becomes clrVendedorCero, and tokens 2 onward are added to
                    ' arlBarraListaColores in order. For example, "255;FF00FF00;Red" sets
                    ' clrVendedorCero to FromWin32(255), which is red, and builds the list #00FF00
                    ' followed by Red.
                    intContador = TelviZa.Helpers.String.NumToken(strListaColores & ";", ";")
                    ' Each token is read in one of three forms, tested in this order. A number is
                    ' a Win32 color value. Text that starts with FF has those two characters
                    ' dropped and the rest read as an HTML hex color. Anything else is taken as a
                    ' color name.
                    If IsNumeric(TelviZa.Helpers.String.Token(strListaColores, 1, ";")) Then
                        clrVendedorCero = System.Drawing.ColorTranslator.FromWin32(TelviZa.Helpers.String.Token(strListaColores, 1, ";"))
                    ElseIf Mid(TelviZa.Helpers.String.Token(strListaColores, 1, ";"), 1, 2).ToUpper = "FF" Then
                        'Debe ser un color hexadecimal html
                        clrVendedorCero = System.Drawing.ColorTranslator.FromHtml("#" & Mid(TelviZa.Helpers.String.Token(strListaColores, 1, ";"), 3))
                    Else
                        'Debe ser un color de la lista de colores disponibles
                        clrVendedorCero = Color.FromName(TelviZa.Helpers.String.Token(strListaColores, 1, ";"))
                    End If
                    For i = 2 To intContador
                        strToken1 = TelviZa.Helpers.String.Token(strListaColores, i, ";")
                        If IsNumeric(strToken1) Then
                            arlBarraListaColores.Add(System.Drawing.ColorTranslator.FromWin32(strToken1))
                        ElseIf Mid(strToken1, 1, 2).ToUpper = "FF" Then
                            'Debe ser un color hexadecimal html
                            arlBarraListaColores.Add(System.Drawing.ColorTranslator.FromHtml("#" & Mid(strToken1, 3)))
                        Else
                            'Debe ser un color de la lista de colores disponibles
                            arlBarraListaColores.Add(Color.FromName(strToken1))
                        End If
                    Next
                End If

            End If

        End Sub

        ''' <summary>
        ''' Parses a string of the form name;size;style;style into a Font measured in points. Any
        ''' exception, such as a size that cannot be converted, makes it return Microsoft Sans Serif
        ''' 10 Regular instead of throwing.
        ''' </summary>
        Public Shared Function StrFont2Font(ByVal Fuente As String) As Font
            Dim strNameFuente As String
            Dim sgfTamanoFuente As Single
            Dim fteFontStyle As FontStyle
            Dim strToken As String

            Try

                strNameFuente = TelviZa.Helpers.String.Token(Fuente, 1, ";")
                ' Dots in the size are replaced with commas before CSng, so "10.5" becomes "10,5"
                ' and is then read under the current culture's rules.
                sgfTamanoFuente = CSng(Replace(TelviZa.Helpers.String.Token(Fuente, 2, ";"), ".", ","))
                strToken = UCase(TelviZa.Helpers.String.Token(Fuente, 3, ";"))
                ' A third token that is missing or not recognised leaves the style Regular.
                If strToken = "REGULAR" Then
                    fteFontStyle = FontStyle.Regular
                ElseIf strToken = "BOLD" Then
                    fteFontStyle = FontStyle.Bold
                ElseIf strToken = "ITALIC" Then
                    fteFontStyle = FontStyle.Italic
                ElseIf strToken = "UNDERLINE" Then
                    fteFontStyle = FontStyle.Underline
                ElseIf strToken = "STRIKEOUT" Then
                    fteFontStyle = FontStyle.Strikeout
                Else
                    fteFontStyle = FontStyle.Regular
                End If

                strToken = UCase(TelviZa.Helpers.String.Token(Fuente, 4, ";"))
                If strToken = "REGULAR" Then
                    ' The second style is combined with the first as its flag value (Bold 1, Italic 2,
                    ' Underline 4, Strikeout 8); an unknown or missing token adds nothing.
                    fteFontStyle += 0
                ElseIf strToken = "BOLD" Then
                    fteFontStyle = fteFontStyle Or FontStyle.Bold
                ElseIf strToken = "ITALIC" Then
                    fteFontStyle = fteFontStyle Or FontStyle.Italic
                ElseIf strToken = "UNDERLINE" Then
                    fteFontStyle = fteFontStyle Or FontStyle.Underline
                ElseIf strToken = "STRIKEOUT" Then
                    fteFontStyle = fteFontStyle Or FontStyle.Strikeout
                Else
                    fteFontStyle += 0
                End If

                ' Tracing "Arial;10.5;Bold;Italic": the size becomes 10.5, the first style is
                ' Bold, and Italic is ORed in, giving Bold Or Italic.
                StrFont2Font = New Font(strNameFuente, sgfTamanoFuente, fteFontStyle, GraphicsUnit.Point, 0)
            Catch ex As Exception
                StrFont2Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point, 0)
            End Try
        End Function

    End Class
End Namespace
