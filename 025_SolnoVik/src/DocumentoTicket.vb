' Turns a text template file into printable ticket lines by filling `%Tabla;Campo%` placeholders
' with values from a DataSet. The constructor reads the file once. It splits the file into
' template lines and field definitions (DocumentoCampo), which are taken from the block between
' the (#IniCampos) and (#FinCampos) tags. Generar must run before StringTicket or Imprimir are
' useful. It formats every field through FormateaValor, then walks a copy of the template. Header
' lines are filled from row 0, detail blocks are repeated once per detail row, and any @EVAL
' conditional is resolved by TratarEvaluacion. The resulting lines end up in alTicket and, joined
' with CRLF, in strTicket.
Imports System.IO

Public Class DocumentoTicket

    ''' <summary>
    ''' Template lines exactly as read by the constructor; Generar works on a clone, so the template
    ''' can be regenerated for another DataSet.
    ''' </summary>
    Private alDocumentoOriginal As ArrayList
    ''' <summary>
    ''' Working copy for one Generar call; placeholders are replaced in place here before lines are
    ''' copied to alTicket.
    ''' </summary>
    Private alDocumento As ArrayList
    ''' <summary>
    ''' One DocumentoCampo per definition line; each Generar call overwrites their Valor with values
    ''' from the DataSet passed in.
    ''' </summary>
    Private alCampos As ArrayList
    ''' <summary>
    ''' Output lines of the last Generar call; this is the list Imprimir hands to the printer
    ''' helper, and callers can also replace it through ArrayTicket.
    ''' </summary>
    Private alTicket As ArrayList
    ''' <summary>
    ''' alTicket joined with a CRLF after every line, including the last one.
    ''' </summary>
    Private strTicket As String
    Private bEtiquetas As Boolean = False

    ''' <summary>
    ''' Reads FicheroDefinicion line by line, so lines and fields keep file order. A missing file
    ''' leaves both lists empty, and Generar then returns at once. A field line with fewer than four
    ''' parts or a non-numeric length throws from DocumentoCampo. That exception escapes this
    ''' constructor, but the Finally block still closes the reader.
    ''' </summary>
    Public Sub New(ByVal FicheroDefinicion As String)

        Dim alSentencia As ArrayList = New ArrayList
        Dim bProceso As Boolean = True
        Dim bCampos As Boolean = False

        alDocumentoOriginal = New ArrayList
        alCampos = New ArrayList

        If File.Exists(FicheroDefinicion) Then
            ' Code page 850 is the DOS Western European set, so accented characters in the
            ' template decode as the file stores them.
            Dim srIn As StreamReader = New StreamReader(FicheroDefinicion, System.Text.Encoding.GetEncoding(850))

            Try
                While srIn.Peek() > -1
                    Dim stringLinea As String = srIn.ReadLine

                    ' bProceso only suppresses the current line; it is set back to True at the end
                    ' of every pass. Lines starting with // are skipped both in the template and
                    ' inside the field block.
                    If stringLinea.StartsWith("//") Then
                        bProceso = False
                    End If

                    ' Tag lines themselves are never stored; they only switch bCampos for the
                    ' lines that follow.
                    If bProceso AndAlso stringLinea.StartsWith("(#IniCampos)") Then
                        bProceso = False
                        bCampos = True
                    End If

                    If bProceso AndAlso stringLinea.StartsWith("(#FinCampos)") Then
                        bProceso = False
                        bCampos = False
                    End If

                    If bProceso AndAlso stringLinea.StartsWith("(#FinPie)") Then
                    End If

                    If bProceso Then
                        If bCampos Then
                            ' A field line such as Cabecera;Total;10;D;2;S;M is split on ';' and
                            ' handed to DocumentoCampo in that order.
                            alCampos.Add(New DocumentoCampo(Split(stringLinea, ";")))
                        Else
                            alDocumentoOriginal.Add(stringLinea)
                        End If
                    End If
                    bProceso = True

                End While

            Finally
                'cierra el fichero
                srIn.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Nothing until Generar runs, unless a caller sets it; Imprimir sends whatever list this
    ''' holds.
    ''' </summary>
    Public Property ArrayTicket() As ArrayList
        'Devuelve el array con los datos para el ticket
        Get
            Return alTicket
        End Get
        Set(ByVal Value As ArrayList)
            alTicket = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing before the first Generar that finds fields. Generar resets it to an empty string and
    ''' fills it only when its whole loop completes without an exception.
    ''' </summary>
    Public ReadOnly Property StringTicket() As String
        'Devuelve el string a imprimir
        Get
            Return strTicket
        End Get
    End Property

    Public Property Etiquetas() As Boolean
        'Indica si para imprimir este ticket se han de utilizar etiquetas
        Get
            Return bEtiquetas
        End Get
        Set(ByVal Value As Boolean)
            bEtiquetas = Value
        End Set
    End Property

    Private Function TratarEvaluacion( _
    ByVal sExpresion As String) As String

        'Variables auxiliares
        Dim lPosicion As Long
        Dim sEvaluar1 As String
        Dim sEvaluar2 As String
        Dim sValor1 As Double
        Dim sValor2 As Double
        Dim sValor3 As Double
        Dim sOperador As String = ""
        Dim SentenciaFinal As String
        Dim SentenciaTrue As String = ""
        Dim SentenciaFalse As String = ""
        Dim strWork As String

        'Función que devuelve un valor en función
        'de una evaluación lógica

        'Por ejemplo:
        '(5>=2, Hola, "Adiós") 
        '(mivar = "123", "Válido", "No Válido")

        'Incializamos los valores
        sValor1 = 0
        sValor2 = 0
        sValor3 = 0

        strWork = sExpresion

        ' Each pass replaces one expression text, so the loop ends when no @EVAL( is left or when
        ' an expression has no operator.
        While (InStr(strWork, "@EVAL(") > 0)
            lPosicion = 0
            ' sExpresion is cut from @EVAL( up to the first ')' after it; for @EVAL(5>2;SI;NO)
            ' that is the whole expression.
            sOperador = ""
            'Nos quedamos con la 
            'condición a evaluar
            sExpresion = Mid(strWork, 1, InStr(InStr(strWork, "@EVAL("), strWork, ")"))

            'Nos cargamos posibles caracteres de inicio
            sExpresion = Mid(sExpresion, InStr(sExpresion, "@EVAL("))

            'Comprobamos que tipo de condición aplicara
            'Mayor,Menor o Igual

            'Recuperamos la sentencia de evaluación

            If InStr(sExpresion, "<>") > 0 Then
                ' Order matters: <> is tested before < so that 'a<>b' is not split at '<'.
                ' Otherwise the first operator found in the list order wins, not the first one in
                ' the text.
                lPosicion = InStr(sExpresion, "<>")
                sOperador = "<>"
            ElseIf InStr(sExpresion, "<") > 0 Then
                lPosicion = InStr(sExpresion, "<")
                sOperador = "<"
            ElseIf InStr(sExpresion, "=") > 0 Then
                lPosicion = InStr(sExpresion, "=")
                sOperador = "="
            ElseIf InStr(sExpresion, ">") > 0 Then
                lPosicion = InStr(sExpresion, ">")
                sOperador = ">"
            End If

            ' No operator before the first ')': retry with the text up to the second ')' of the
            ' whole line, counted from its start.
            If lPosicion = 0 Then
                sExpresion = Mid(strWork, 1, InStr(InStr(strWork, ")") + 1, strWork, ")"))

                'Comprobamos que tipo de condición aplicara
                'Mayor,Menor o Igual

                'Recuperamos la sentencia de evaluación

                If InStr(sExpresion, "<>") > 0 Then
                    lPosicion = InStr(sExpresion, "<>")
                    sOperador = "<>"
                ElseIf InStr(sExpresion, "<") > 0 Then
                    lPosicion = InStr(sExpresion, "<")
                    sOperador = "<"
                ElseIf InStr(sExpresion, "=") > 0 Then
                    lPosicion = InStr(sExpresion, "=")
                    sOperador = "="
                ElseIf InStr(sExpresion, ">") > 0 Then
                    lPosicion = InStr(sExpresion, ">")
                    sOperador = ">"
                End If
            End If

            ' Still no operator: the line is returned as it stands at this point, and any later
            ' @EVAL is left unresolved.
            If lPosicion = 0 Then
                Return strWork
            End If

            ' Left operand is what lies between the '(' and the operator, trimmed. For
            ' @EVAL(5>2;SI;NO), '>' is at position 8, so Mid gives '@EVAL(5', which becomes '5'.
            sEvaluar1 = Mid(sExpresion, 1, lPosicion - 1)
            sEvaluar1 = Trim(Mid(sEvaluar1, InStr(sEvaluar1, "(") + 1))

            If sOperador = "<>" Then
                sEvaluar2 = Mid(sExpresion, lPosicion + 2)
            Else
                sEvaluar2 = Mid(sExpresion, lPosicion + 1)
            End If

            ' Right operand runs from the operator to the first ';' and is not trimmed; '2;SI;NO)'
            ' gives '2'.
            lPosicion = InStr(sEvaluar2, ";")
            sEvaluar2 = Mid(sEvaluar2, 1, lPosicion - 1)

            'todos los valores menor posible
            lPosicion = InStr(sExpresion, ";")
            ' Text after the first ';' holds both results plus the closing ')', e.g. 'SI;NO)'.
            SentenciaFinal = Mid(sExpresion, lPosicion + 1)

            ' With a second ';', SentenciaTrue takes the text after it minus the final ')' ('NO')
            ' and SentenciaFinal keeps the part before it ('SI'). Despite the names,
            ' SentenciaFinal is the result used when the condition holds.
            If InStr(SentenciaFinal, ";") > 0 Then
                'Cuando lo qur devuelve es true
                SentenciaTrue = Mid(SentenciaFinal, (InStr(SentenciaFinal, ";") + 1))
                SentenciaTrue = Mid(SentenciaTrue, 1, SentenciaTrue.Length - 1)

                'Cuando lo que devuelve es false
                lPosicion = InStr(SentenciaFinal, ";")
                SentenciaFinal = Mid(SentenciaFinal, 1, lPosicion - 1)
            Else
                ' Single result: only the trailing ')' is dropped, e.g. 'SI)' becomes 'SI'.
                SentenciaFinal = Mid(SentenciaFinal, 1, SentenciaFinal.Length - 1)
            End If


            ' When both operands are numeric they are compared as Doubles, so '10' > '9' holds
            ' here; otherwise the string comparison below would put '10' before '9'.
            If (IsNumeric(sEvaluar1) And IsNumeric(sEvaluar2)) Then
                'Recuperamos el Valor 1 
                sValor1 = sEvaluar1


                'Recuperamos el Valor 2 
                sValor2 = sEvaluar2

                ' SentenciaFalse ends up holding the chosen text. SentenciaFinal is used when the
                ' condition is true, SentenciaTrue when it is false and a second result exists. In
                ' any other case SentenciaFalse stays at the empty string set on the previous
                ' pass.
                Select Case sOperador
                    Case ">"
                        'Comprobamos si es mayor
                        If sValor1 > sValor2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                    Case "<"
                        'Comprobamos si es menor
                        If sValor1 < sValor2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                    Case "="
                        'Comprobamos si es igual
                        If sValor1 = sValor2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                    Case "<>"
                        'Comprobamos si es distinto
                        If sValor1 <> sValor2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                End Select
            Else
                ' String comparison of the raw operand texts, used as soon as either side is not
                ' numeric.
                Select Case sOperador
                    Case ">"
                        'Comprobamos si es mayor
                        If sEvaluar1 > sEvaluar2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                    Case "<"
                        'Comprobamos si es menor
                        If sEvaluar1 < sEvaluar2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                    Case "="
                        'Comprobamos si es igual
                        If sEvaluar1 = sEvaluar2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                    Case "<>"
                        'Comprobamos si es distinto
                        If sEvaluar1 <> sEvaluar2 Then
                            SentenciaFalse = SentenciaFinal
                        ElseIf SentenciaTrue.Length > 0 Then
                            SentenciaFalse = SentenciaTrue
                        End If
                End Select
            End If

            ' A '#' means the first ')' found was the end of a (#...) tag inside the expression,
            ' so one more ')' is added to cover the real closing one. For @EVAL(1=1;(#N)), the cut
            ' text '@EVAL(1=1;(#N)' becomes the full '@EVAL(1=1;(#N))'.
            If InStr(sExpresion, "#") > 0 Then
                sExpresion = sExpresion + ")"
            End If

            ' The same cut left the chosen result as '(#N'; adding ')' restores the tag before
            ' substitution.
            If InStr(SentenciaFalse, "(#") > 0 Then
                'Si tiene Saltos de linea, le aplicamos el cierra paréntesis
                'que tiene en la condición
                SentenciaFalse = SentenciaFalse + ")"
            End If
            ' Replace swaps every identical copy of this expression in the line at once.
            strWork = Replace(strWork, sExpresion, SentenciaFalse)
            ' Cleared so that a false condition without a second result on the next pass yields an
            ' empty string.
            SentenciaFalse = ""

        End While

        TratarEvaluacion = strWork

    End Function

    ''' <summary>
    ''' Builds alTicket and strTicket from the template and the DataSet. It returns at once, leaving
    ''' previous output untouched, when no fields were defined. Any exception after the field list
    ''' is built is swallowed. In that case alTicket keeps the lines produced so far and strTicket
    ''' stays empty.
    ''' </summary>
    Public Sub Generar(ByVal ds As DataSet)

        Dim bProceso As Boolean = True
        Dim bDetalle As Boolean = False
        Dim i As Integer
        Dim j As Integer
        Dim j2 As Integer
        Dim k As Integer
        Dim intPosicionCinta As Integer
        Dim alDocumentoCampo As DocumentoCampo
        Dim strTablaDetalle As String = ""

        'Si no hay campos no continuamos
        If alCampos.Count = 0 Then Exit Sub

        'Inicializamos el array ArrayList con lo que nos devuelve despues de formatear
        alTicket = New ArrayList
        ' Replaced straight away by the clone; because ArrayList.Clone is shallow and the elements
        ' are strings, edits here never touch alDocumentoOriginal.
        alDocumento = New ArrayList

        'Realizamos el clon del documento 
        alDocumento = alDocumentoOriginal.Clone

        ' The tape position comes from row 0 of a General table. A missing table, row or column
        ' gives -1, which also suppresses the opening (#ITicket) line and the closing (#Fin).
        Try
            'Control de posición de cinta en los tickets
            If ds.Tables("General") Is Nothing Then
                intPosicionCinta = -1
            Else
                intPosicionCinta = ds.Tables("General").Rows(0).Item("PosicionCinta")
                ' With PosicionCinta 3 the first ticket line is (#ITicket)3(#FTicket).
                alTicket.Add("(#ITicket)" & intPosicionCinta & "(#FTicket)")
            End If

        Catch ex As Exception
            intPosicionCinta = -1
        End Try
        ' Cleared before the main loop so that a failed run leaves an empty string rather than the
        ' previous ticket.
        strTicket = ""

        'Recorremos los Campos para formatearles su valor 
        Try

            ' Header values always come from row 0 of each field's table. An empty table gives an
            ' empty, unpadded value, and so does a missing table or column, which fails inside the
            ' Try.
            For i = 0 To alCampos.Count - 1
                alDocumentoCampo = alCampos(i)

                Try
                    If ds.Tables(alDocumentoCampo.Tabla).Rows.Count = 0 Then
                        alDocumentoCampo.Valor = ""
                    Else
                        alDocumentoCampo.Valor = FormateaValor(alDocumentoCampo, _
                                                               ds.Tables(alDocumentoCampo.Tabla).Rows(0).Item(alDocumentoCampo.Campo))
                    End If

                Catch ex As Exception
                    'Si no se encuentra el campo en el DataSet lo vaciamos
                    alDocumentoCampo.Valor = ""
                End Try
            Next

            'Recorremos todo el Documento para sustituir los valores de los cambios
            For i = 0 To alDocumento.Count - 1

                ' Section tags are matched case-insensitively and are dropped from the output;
                ' lines between them are processed normally.
                If CStr(alDocumento(i)).ToUpper.StartsWith("(#INISECCION)") Then bProceso = False
                If bProceso Then
                    If CStr(alDocumento(i)).ToUpper.StartsWith("(#FINSECCION)") Then bProceso = False
                End If

                ' A line such as (#IniDetalle;Lineas) names the detail table: the part after ';'
                ' is 'Lineas)', and Left drops the final ')' to give 'Lineas'. The tag line itself
                ' is not output, because bProceso is False for the rest of this pass.
                If bProceso Then
                    'Cogemos el valor del detalle
                    If CStr(alDocumento(i)).ToUpper.StartsWith("(#INIDETALLE;") Then
                        bProceso = False
                        bDetalle = True
                        'Recuperamos el nombre 
                        strTablaDetalle = CStr(alDocumento(i)).Split(";")(1)
                        'Quitamos el último paréntesis
                        strTablaDetalle = Left(strTablaDetalle, strTablaDetalle.Length - 1)
                    End If
                End If


                If bProceso Then
                    ' The closing detail tag ends detail mode and is not output; it is reached
                    ' either normally or through the index jump made after a detail block.
                    If CStr(alDocumento(i)).ToUpper.StartsWith("(#FINDETALLE;") Then
                        bProceso = False
                        bDetalle = False
                    End If
                End If

                'Si se está dentro de una linea de proceso, no de detalle 
                If bProceso Then
                    ' Only lines containing '%' are scanned for placeholders; every non-tag line
                    ' outside a detail block is output, with or without substitutions.
                    If bDetalle = False Then

                        'Recorremos los campos posibles que hay en cada linea 
                        'Comprobamos si la linea es un titulo o no
                        If CStr(alDocumento(i)).IndexOf("%") > -1 Then

                            For j = 0 To alCampos.Count - 1
                                alDocumentoCampo = alCampos(j)
                                'Comprobamos si hay expresiones lógicas para sustituirlas

                                If InStr(alDocumento(i), "@EVAL") > 0 Then
                                    ' On lines with @EVAL, parentheses in the value become braces
                                    ' so that TratarEvaluacion's search for ')' is not cut short
                                    ' by data.
                                    alDocumento(i) = Replace(alDocumento(i), "%" & alDocumentoCampo.Tabla & ";" & alDocumentoCampo.Campo & "%", Replace(Replace(alDocumentoCampo.Valor, "(", "{"), ")", "}"))
                                Else
                                    alDocumento(i) = Replace(alDocumento(i), "%" & alDocumentoCampo.Tabla & ";" & alDocumentoCampo.Campo & "%", alDocumentoCampo.Valor)
                                End If

                            Next

                            ' Conditionals are resolved only after all placeholders are filled, so
                            ' operands can be field values.
                            If InStr(alDocumento(i), "@EVAL") > 0 Then
                                alDocumento.Item(i) = TratarEvaluacion(alDocumento.Item(i))
                            End If
                        End If

                        alTicket.Add(alDocumento(i))
                    End If

                    ' Detail mode runs on the first line after (#IniDetalle...). That line, index
                    ' i, starts the block that is repeated for each detail row.
                    Dim alLineaDetalle As ArrayList
                    'Si estamos dentro de una linea de detalle
                    If bDetalle Then
                        'Montamos un Array con la linea de detalle
                        alLineaDetalle = New ArrayList
                        ' j stops at the matching (#FinDetalle;...) line. If there is none, the
                        ' loop runs out with j = alDocumento.Count, so the block reaches the end
                        ' of the template.
                        For j = i + 1 To alDocumento.Count - 1
                            If CStr(alDocumento(j)).ToUpper.StartsWith("(#FINDETALLE;") Then
                                Exit For
                            End If
                        Next

                        'Cargamos la linea de Detalle
                        For k = 0 To alCampos.Count - 1
                            alDocumentoCampo = alCampos(k)
                            ' Only fields defined for the detail table take part in row
                            ' substitution; placeholders of other tables stay as written in detail
                            ' lines.
                            If alDocumentoCampo.Tabla = strTablaDetalle Then
                                alLineaDetalle.Add(alDocumentoCampo)
                            End If
                        Next

                        'Relleno con los valores del grid 
                        Dim strLineDocument As String
                        ' If the table is not in the DataSet, nothing is output and i is not
                        ' moved. Each later line in the block then re-enters this branch, outputs
                        ' nothing, and the closing tag ends detail mode.
                        If (TelviZa.Helpers.DataTable.TableIsInDataSet(ds, strTablaDetalle)) Then
                            ' Each row emits template lines i to j-1 again from the unmodified
                            ' template text. Afterwards i is set to j-1 so that the loop's Next
                            ' lands on the closing tag. For 3 rows and a two-line block, 6 lines
                            ' are output.
                            For i2 As Integer = 0 To ds.Tables(strTablaDetalle).Rows.Count - 1
                                For j2 = i To j - 1
                                    strLineDocument = alDocumento.Item(j2)

                                    If strLineDocument.IndexOf("%") > -1 Then
                                        For k = 0 To alLineaDetalle.Count - 1
                                            alDocumentoCampo = alLineaDetalle(k)
                                            Dim strValor As String
                                            ' A null cell becomes an empty string without padding,
                                            ' unlike FormateaValor, which pads blanked zeros to
                                            ' the field length.
                                            If ds.Tables(strTablaDetalle).Rows(i2).Item(alDocumentoCampo.Campo) Is DBNull.Value Then
                                                strValor = ""
                                            Else
                                                strValor = FormateaValor(alDocumentoCampo, ds.Tables(strTablaDetalle).Rows(i2).Item(alDocumentoCampo.Campo))
                                            End If
                                            If InStr(strLineDocument, "@EVAL") > 0 Then
                                                strLineDocument = Replace(strLineDocument, "%" & alDocumentoCampo.Tabla & ";" & alDocumentoCampo.Campo & "%", Replace(Replace(strValor, "(", "{"), ")", "}"))
                                            Else
                                                strLineDocument = Replace(strLineDocument, "%" & alDocumentoCampo.Tabla & ";" & alDocumentoCampo.Campo & "%", strValor)
                                            End If
                                        Next

                                        If InStr(strLineDocument, "@EVAL") > 0 Then
                                            strLineDocument = TratarEvaluacion(strLineDocument)
                                        End If
                                    End If
                                    ' Each filled copy goes straight to alTicket; the template
                                    ' line in alDocumento is left unchanged for the next row.
                                    alTicket.Add(strLineDocument)
                                Next
                            Next i2
                            'Colocamos el valor del Iterador en el punto en el llegar al terminar el FIN DETALLE 
                            i = j - 1
                        End If
                    End If
                End If

                'Reactivamos el proceso
                bProceso = True
            Next

            'Control para que el último elemento siempre sea un fin de cinta 
            If intPosicionCinta <> -1 Then
                'Añadimos Salto para el control de los artículos
                alTicket.Add("(#Fin)")
            End If


            ' Runs only if nothing above threw. Every line, the last one included, is followed by
            ' CR LF.
            For i = 0 To alTicket.Count - 1
                strTicket = strTicket & alTicket.Item(i) & Chr(13) & Chr(10)
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Prints whatever alTicket holds, so Generar (or the ArrayTicket setter) must come first. Any
    ''' error, including one from the helper, is shown in a message box instead of being thrown to
    ''' the caller.
    ''' </summary>
    Public Sub Imprimir(ByVal dttTPVPerifericos As DataTable)
        Try
            Dim ph As New DirectPrintHelper(dttTPVPerifericos)

            ph.ArrayListTexto = alTicket
            ph.Imprimir()

        Catch ex As Exception
            MsgBox("Error en la impresion:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text for one field value. It first blanks zeros when the field allows it, then
    ''' applies the numeric format and strips '.' if asked, and finally aligns the result to
    ''' Longitud by the Alineacion code. On any exception it falls back to PadLeft of the raw value.
    ''' </summary>
    Private Function FormateaValor(ByVal Campo As DocumentoCampo, _
                                   ByVal Valor As Object) As String
        Try
            'Si tenemos un valor numerico y permitimos valores vacios
            'Vaciamos los Ceros

            If Campo.PermiteVacios Then
                ' A Double, Single, Decimal, Int16 or Int32 zero becomes Longitud blanks.
                Select Case Valor.GetType.ToString
                    ' Zero in one of these numeric types becomes Longitud blanks instead of a
                    ' formatted 0. Other types, such as Int64, use the Val test below.
                    Case "System.Double", "System.Single", "System.Decimal", "System.Int16", "System.Int32"
                        If Valor = 0 Then
                            Return TelviZa.Helpers.String.PadRight("", Campo.Longitud)
                        End If
                    Case Else
                        ' Val reads only leading digits after the prepended '0'. So '' gives 0,
                        ' '12' gives 12, and text such as 'abc' also gives 0, and all values that
                        ' give 0 are blanked.
                        If Val("0" & Trim(Valor)) = 0 Then
                            Return TelviZa.Helpers.String.PadRight("", Campo.Longitud)
                        End If
                End Select
            End If


            'Formateamos el Valor
            If Campo.FormatoNumerico >= 0 Then
                ' Applied only when a format code of 0 or more was given; -1, the default when the
                ' definition omits it, leaves the value unformatted.
                Valor = Format(Valor, TelviZa.Helpers.String.FormatStringNumeric(Campo.FormatoNumerico))
            End If

            ' Removes every '.' in the formatted text, whether it is a group separator or not.
            If Campo.NoSeparadorMiles Then
                Valor = Replace(Valor, ".", "")
            End If

            Select Case Campo.Alineacion
                Case "I"
                    Return TelviZa.Helpers.String.PadRight(Valor.ToString, Campo.Longitud)
                Case "C"
                    Return TelviZa.Helpers.String.PadCenter(Valor.ToString, Campo.Longitud)
                Case "D"
                    Return TelviZa.Helpers.String.PadLeft(Valor.ToString, Campo.Longitud)
                Case "A"
                    Return Trim(TelviZa.Helpers.String.PadLeft(Valor.ToString, Campo.Longitud))
                Case Else
                    Return TelviZa.Helpers.String.PadRight(Valor.ToString, Campo.Longitud)
            End Select
        Catch ex As Exception
            ' Fallback for any failure above, e.g. a value Format cannot handle; if Valor itself
            ' is Nothing this line throws as well.
            Return TelviZa.Helpers.String.PadLeft(Valor.ToString, Campo.Longitud)
        End Try
    End Function

    ''' <summary>
    ''' One placeholder definition parsed from the field block, in the form
    ''' Tabla;Campo;Longitud;Alineacion[;FormatoNumerico[;PermiteVacios[;NoSeparadorMiles]]]. Valor
    ''' is the only mutable part and is rewritten by each Generar.
    ''' </summary>
    Friend Class DocumentoCampo
        Private strTabla As String
        Private strCampo As String
        Private intLongitud As Integer
        Private strAlineacion As String
        Private intFormatoNumerico As Integer
        Private bPermiteVacios As Boolean
        Private strValor As String
        Private bNoSeparadorMiles As Boolean

        Public Sub New(ByVal aValores As String())
            strTabla = aValores(0)
            strCampo = aValores(1)
            ' Implicit conversion from the string part; a non-numeric length throws and aborts the
            ' whole template load.
            intLongitud = aValores(2)
            strAlineacion = aValores(3).ToUpper
            ' Optional fifth part; -1 means FormateaValor skips numeric formatting.
            If aValores.GetUpperBound(0) >= 4 Then
                intFormatoNumerico = aValores(4)
            Else
                intFormatoNumerico = -1
            End If
            If aValores.GetUpperBound(0) >= 5 Then
                ' 'S' in either case enables blanking of zero values in FormateaValor.
                bPermiteVacios = (aValores(5).ToUpper = "S")
            Else
                bPermiteVacios = False
            End If
            ' Empty until Generar assigns the formatted value.
            strValor = ""

            ' The seventh part is read only when there are exactly seven parts; with 'M' in either
            ' case, FormateaValor removes '.' from the value.
            If aValores.GetUpperBound(0) = 6 Then
                bNoSeparadorMiles = (aValores(6).ToUpper = "M")
            Else
                bNoSeparadorMiles = False
            End If

        End Sub

        Public ReadOnly Property Tabla() As String
            Get
                Return strTabla
            End Get
        End Property

        Public ReadOnly Property Campo() As String
            Get
                Return strCampo
            End Get
        End Property

        Public ReadOnly Property Longitud() As Integer
            Get
                Return intLongitud
            End Get
        End Property

        Public ReadOnly Property Alineacion() As String
            Get
                Return strAlineacion
            End Get
        End Property

        Public ReadOnly Property FormatoNumerico() As Integer
            Get
                Return intFormatoNumerico
            End Get
        End Property

        Public ReadOnly Property PermiteVacios() As Boolean
            Get
                Return bPermiteVacios
            End Get
        End Property

        ''' <summary>
        ''' Set by Generar for header fields; detail rows format their values directly and never
        ''' store them here.
        ''' </summary>
        Public Property Valor() As String
            Get
                Return strValor
            End Get
            Set(ByVal Value As String)
                strValor = Value
            End Set
        End Property

        Public ReadOnly Property NoSeparadorMiles() As Boolean
            Get
                Return bNoSeparadorMiles
            End Get
        End Property

    End Class

End Class
