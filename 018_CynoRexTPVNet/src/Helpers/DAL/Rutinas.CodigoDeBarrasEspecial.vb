Imports CynoRex.TPV.Net.Parametros

Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Aqui se comprueba si el codigo que se pone es un codigo de barras especial con codigo especial de peso o precio que codifica
        ''' el valor del articulo en el propio codigo de barras y hay que extraerlo.
        ''' </summary>
        ''' <param name="strCodigoDeArticulo"></param>
        ''' <param name="dblValor"></param>
        ''' <param name="dttArticulo">Si se pasa no necesita volver a abrirlo aqui otra vez</param>
        ''' <param name="blnPorPrecio"></param>
        ''' <param name="blnPorCantidad"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function EsCodigoDeBarrasEspecial(ByRef strCodigoDeArticulo As String, ByRef dblValor As Double, ByRef dttArticulo As DataTable, ByRef blnPorPrecio As Boolean, ByRef blnPorCantidad As Boolean) As Boolean

            'Indica si se ha encontrado el articulo
            Dim blnResultado As Boolean = True
            Dim dttAuxCodigoBarras As DataTable
            Dim strCBValor As String
            Dim intPosicion As Integer
            Dim strCBSinDigitoControl As String = strCodigoDeArticulo
            'Indica si ha entrado en CB de peso o precio
            Dim blnEsEspecial As Boolean = False

            ' Zero with blnEsEspecial unset means no weight or price came from the code; the
            ' quantity logic further down relies on this.
            dblValor = 0
            ' With either option off, this whole pass is skipped, and only the label format below
            ' can find the item.
            If General.Configuracion.blnCodigoBarrasEspeciales AndAlso General.Configuracion.blnAccesoPorCodigoDeBarras Then

                'Para que el digito de control lo ignore al buscar el codigo del articulo en CB de peso y precio
                If General.Configuracion.blnCBIgnorarDigitoControlFormatoBalanza AndAlso strCodigoDeArticulo.Length > 1 Then
                    ' Only the value part is read from this copy, with the last character taken as
                    ' the check digit.
                    strCBSinDigitoControl = Mid(strCodigoDeArticulo, 1, strCodigoDeArticulo.Length - 1)
                End If

                ' The length is clamped so a code shorter than the prefix does not make Substring
                ' throw; it just fails to match.
                If strCodigoDeArticulo.Substring(0, IIf(General.Configuracion.strCBPrefijoPeso.Length > strCodigoDeArticulo.Length, strCodigoDeArticulo.Length, General.Configuracion.strCBPrefijoPeso.Length)) = General.Configuracion.strCBPrefijoPeso Then
                    ' The value starts after the prefix and the item-code digits. Example: prefix
                    ' "21", 5 code digits, 3 decimals, check digit ignored: "2112345012507" gives
                    ' value "01250", stripped to "1250", so dblValor = 1.25 and the item code is
                    ' "12345".
                    strCBValor = Mid(strCBSinDigitoControl, General.Configuracion.strCBPrefijoPeso.Length + General.Configuracion.intCBCodigoArticuloPeso + 1)
                    ' Si hay algun 0 en la izquierda se lo cargamos.
                    intPosicion = InStr(strCBValor, "0")
                    While intPosicion = 1
                        strCBValor = Mid(strCBValor, intPosicion + 1)
                        intPosicion = InStr(strCBValor, "0")
                    End While
                    If strCBValor = "" Then
                        ' This returns before any lookup, leaving dttArticulo, blnPorPrecio and
                        ' blnPorCantidad as they came in.
                        Return False
                    End If
                    ' Any non-digit left in the value part makes CDbl throw.
                    dblValor = CDbl(strCBValor) / Math.Pow(10, CDbl(General.Configuracion.intCBDecimalesPeso))
                    ' The item code is taken from the full scanned string, so dropping the check
                    ' digit does not affect it. The scanned code is overwritten here, and the
                    ' caller sees this through ByRef.
                    strCodigoDeArticulo = Mid(strCodigoDeArticulo, General.Configuracion.strCBPrefijoPeso.Length + 1, General.Configuracion.intCBCodigoArticuloPeso)
                    blnPorPrecio = False
                    blnPorCantidad = True
                    blnEsEspecial = True
                ElseIf strCodigoDeArticulo.Substring(0, IIf(General.Configuracion.strCBPrefijoPrecio.Length > strCodigoDeArticulo.Length, strCodigoDeArticulo.Length, General.Configuracion.strCBPrefijoPrecio.Length)) = General.Configuracion.strCBPrefijoPrecio Then
                    strCBValor = Mid(strCBSinDigitoControl, General.Configuracion.strCBPrefijoPrecio.Length + General.Configuracion.intCBCodigoArticuloPrecio + 1)
                    ' Si hay algun 0 en la izquierda se lo cargamos.
                    intPosicion = InStr(strCBValor, "0")
                    ' Unlike the weight loop, this keeps the last digit, so an all-zero price
                    ' gives 0 instead of returning False. The label-format price loop further down
                    ' strips every zero.
                    While intPosicion = 1 AndAlso strCBValor.Length > 1
                        strCBValor = Mid(strCBValor, intPosicion + 1)
                        intPosicion = InStr(strCBValor, "0")
                    End While
                    If strCBValor = "" Then
                        Return False
                    End If
                    dblValor = CDbl(strCBValor) / Math.Pow(10, CDbl(General.Configuracion.intCBDecimalesPrecio))
                    strCodigoDeArticulo = Mid(strCodigoDeArticulo, General.Configuracion.strCBPrefijoPrecio.Length + 1, General.Configuracion.intCBCodigoArticuloPrecio)
                    blnPorPrecio = True
                    blnPorCantidad = False
                    blnEsEspecial = True
                End If
                ' When a weight or price code was read, this searches by the extracted item code;
                ' otherwise it searches by the whole scanned code. The code is cut to
                ' intLongitudMaxCodigoBarras when that is above 0, and quotes are doubled.
                Dim strCodigoDeBarras As String = "CodigoBarras_ean13='" & Replace(CStr(IIf(Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, strCodigoDeArticulo.Substring(0, IIf(Especiales.Configuracion.intLongitudMaxCodigoBarras > strCodigoDeArticulo.Length, strCodigoDeArticulo.Length, Especiales.Configuracion.intLongitudMaxCodigoBarras)), strCodigoDeArticulo)), "'", "''") & "'"
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & strCodigoDeBarras, False, True)
                If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                    ' The fallback table is searched with the untruncated code.
                    dttAuxCodigoBarras = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras=N'" & Replace(strCodigoDeArticulo, "'", "''") & "'", False, True)
                    If Not dttAuxCodigoBarras Is Nothing AndAlso dttAuxCodigoBarras.Rows.Count > 0 Then
                        ' From here, when the code carried no weight or price, the quantity
                        ' comes from the barcode row and the keyboard.
                        strCodigoDeArticulo = dttAuxCodigoBarras.Rows(0).Item("CodigoDeArticulo")
                        'En caso de introducir por el lector...
                        If dblValor = 0 AndAlso Not blnEsEspecial Then

                            'Si tenemos un codigo de barras que ya tiene unidades (para un determinado articulo y codigo de barras
                            'multiplicamos por la cantidad que queria el usuario.
                            'Si el codigo de barras seleccionado tiene unidades y la cantidad que hay en el teclado NO es la cantidad por defecto
                            'sino que se ha escrito otra cantidad, hay que multiplicar.
                            If Not dttAuxCodigoBarras.Rows(0).Item("Unidades") Is DBNull.Value AndAlso dttAuxCodigoBarras.Rows(0).Item("Unidades") <> 0 Then
                                ' Example: Unidades 6, keyboard quantity 3, default 1 gives 18.
                                ' With the keyboard still at the default, the result is 6.
                                If Venta.CantidadPorDefecto <> General.Configuracion.intCantidadPorDefecto Then
                                    dblValor = dttAuxCodigoBarras.Rows(0).Item("Unidades") * Venta.CantidadPorDefecto
                                Else
                                    dblValor = dttAuxCodigoBarras.Rows(0).Item("Unidades")
                                End If
                            Else
                                dblValor = Venta.CantidadPorDefecto
                            End If
                        End If
                    Else
                        'Solo se ignoran los ceros de la izquierda si no se encuentra en la rutina normal,
                        'solo si ha entrado en CB de peso o precio.
                        If blnEsEspecial AndAlso General.Configuracion.blnCBIgnorar0 Then
                            ' This applies only to a weight or price code found in neither table,
                            ' with blnCBIgnorar0 on. "00123" becomes "123" before the final lookup
                            ' by item code.
                            intPosicion = InStr(strCodigoDeArticulo, "0")
                            While intPosicion = 1
                                strCodigoDeArticulo = Mid(strCodigoDeArticulo, intPosicion + 1)
                                intPosicion = InStr(strCodigoDeArticulo, "0")
                            End While
                        End If
                    End If
                Else
                    strCodigoDeArticulo = dttArticulo.Rows(0).Item("CodigoDeArticulo")
                End If
                ' The row left in dttArticulo is always reloaded by CodigoDeArticulo, even when
                ' the EAN13 lookup already found it. Any table the caller passed in is replaced
                ' here.
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(strCodigoDeArticulo, "'", "''") & "'", False, True)
            End If

            ' Si no se ha encontrado, se prueba con el formato de codigo de barras de las etiquetas.
            If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                ' This runs when the pass above was skipped or found nothing. It works on
                ' strCodigoDeArticulo as that pass left it, which may already be cut to an item
                ' code. Only 13-character codes qualify, and each prefix is compared with exactly
                ' the first two characters, so a prefix of any other length never matches.
                If Impresion.Etiquetas.blnLecturaCodigoBarras AndAlso strCodigoDeArticulo.Length = 13 Then
                    ' Here the check digit is always dropped, whatever
                    ' blnCBIgnorarDigitoControlFormatoBalanza says.
                    strCBSinDigitoControl = Mid(strCodigoDeArticulo, 1, strCodigoDeArticulo.Length - 1)
                    If Impresion.Etiquetas.strCBPrefijoPeso = strCodigoDeArticulo.Substring(0, 2) Then
                        strCBValor = Mid(strCBSinDigitoControl, Impresion.Etiquetas.strCBPrefijoPeso.Length + Impresion.Etiquetas.intCBCodigoArticuloPeso + 1)
                        ' Si hay algun 0 en la izquierda se lo cargamos.
                        intPosicion = InStr(strCBValor, "0")
                        While intPosicion = 1
                            strCBValor = Mid(strCBValor, intPosicion + 1)
                            intPosicion = InStr(strCBValor, "0")
                        End While
                        If strCBValor = "" Then
                            Return False
                        End If
                        dblValor = CDbl(strCBValor) / Math.Pow(10, CDbl(Impresion.Etiquetas.intCBDecimalesPeso))
                        strCodigoDeArticulo = Mid(strCodigoDeArticulo, Impresion.Etiquetas.strCBPrefijoPeso.Length + 1, Impresion.Etiquetas.intCBCodigoArticuloPeso)
                        blnPorPrecio = False
                        blnPorCantidad = True
                        blnEsEspecial = True
                    ElseIf Impresion.Etiquetas.strCBPrefijoPrecio = strCodigoDeArticulo.Substring(0, 2) Then
                        strCBValor = Mid(strCBSinDigitoControl, Impresion.Etiquetas.strCBPrefijoPrecio.Length + Impresion.Etiquetas.intCBCodigoArticuloPrecio + 1)
                        ' Si hay algun 0 en la izquierda se lo cargamos.
                        intPosicion = InStr(strCBValor, "0")
                        While intPosicion = 1
                            strCBValor = Mid(strCBValor, intPosicion + 1)
                            intPosicion = InStr(strCBValor, "0")
                        End While
                        If strCBValor = "" Then
                            Return False
                        End If
                        dblValor = CDbl(strCBValor) / Math.Pow(10, CDbl(Impresion.Etiquetas.intCBDecimalesPrecio))
                        strCodigoDeArticulo = Mid(strCodigoDeArticulo, Impresion.Etiquetas.strCBPrefijoPrecio.Length + 1, Impresion.Etiquetas.intCBCodigoArticuloPrecio)
                        blnPorPrecio = True
                        blnPorCantidad = False
                        blnEsEspecial = True
                    End If
                    Dim strCodigoDeBarras As String = "CodigoBarras_ean13='" & Replace(CStr(IIf(Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, strCodigoDeArticulo.Substring(0, IIf(Especiales.Configuracion.intLongitudMaxCodigoBarras > strCodigoDeArticulo.Length, strCodigoDeArticulo.Length, Especiales.Configuracion.intLongitudMaxCodigoBarras)), strCodigoDeArticulo)), "'", "''") & "'"
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & strCodigoDeBarras, False, True)
                    If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                        dttAuxCodigoBarras = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras=N'" & Replace(strCodigoDeArticulo, "'", "''") & "'", False, True)
                        If Not dttAuxCodigoBarras Is Nothing AndAlso dttAuxCodigoBarras.Rows.Count > 0 Then
                            strCodigoDeArticulo = dttAuxCodigoBarras.Rows(0).Item("CodigoDeArticulo")
                            'En caso de introducir por el lector...
                            If dblValor = 0 Then

                                'Si tenemos un codigo de barras que ya tiene unidades (para un determinado articulo y codigo de barras
                                'multiplicamos por la cantidad que queria el usuario.
                                'Si el codigo de barras seleccionado tiene unidades y la cantidad que hay en el teclado NO es la cantidad por defecto
                                'sino que se ha escrito otra cantidad, hay que multiplicar.
                                If Not dttAuxCodigoBarras.Rows(0).Item("Unidades") Is DBNull.Value AndAlso dttAuxCodigoBarras.Rows(0).Item("Unidades") <> 0 Then
                                    If Venta.CantidadPorDefecto <> General.Configuracion.intCantidadPorDefecto Then
                                        dblValor = dttAuxCodigoBarras.Rows(0).Item("Unidades") * Venta.CantidadPorDefecto
                                    Else
                                        dblValor = dttAuxCodigoBarras.Rows(0).Item("Unidades")
                                    End If
                                Else
                                    dblValor = Venta.CantidadPorDefecto
                                End If
                            End If
                        Else
                            'Solo se ignoran los ceros de la izquierda si no se encuentra en la rutina normal,
                            'solo si ha entrado en CB de peso o precio.
                            If blnEsEspecial AndAlso General.Configuracion.blnCBIgnorar0 Then
                                intPosicion = InStr(strCodigoDeArticulo, "0")
                                While intPosicion = 1
                                    strCodigoDeArticulo = Mid(strCodigoDeArticulo, intPosicion + 1)
                                    intPosicion = InStr(strCodigoDeArticulo, "0")
                                End While
                            End If
                        End If
                    Else
                        strCodigoDeArticulo = dttArticulo.Rows(0).Item("CodigoDeArticulo")
                    End If
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(strCodigoDeArticulo, "'", "''") & "'", False, True)
                    If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                        blnResultado = False
                    End If
                Else
                    ' The item counts as not found when label reading is off or the code is not 13
                    ' characters long.
                    blnResultado = False
                End If
            End If
            ' The result is also True when the first pass found the item, or when the caller
            ' passed a table with rows and no lookup ran.
            Return blnResultado
        End Function
    End Class
End Namespace
