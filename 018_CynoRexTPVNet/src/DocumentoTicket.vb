Public Class DocumentoTicket

#Region "Variables Globales"

#Region "variables generales"
    Private alDocumentoOriginal As ArrayList        'Array con la definición del documento (líneas sin pintar)
    Private alDocumento As ArrayList                'Array con la definición del documento (líneas sin pintar)
    Private alCampos As ArrayList                   'Array con todos los campos (clase DocumentoTicket.DocumentoCampo)
    Private alTicket As ArrayList                   'Array con el documento ticket generado
    Private strTicket As String                     'Documento ticket generado (contiene los saltos de línea)
    Private bEtiquetas As Boolean = False           'Indica si se imprime en etiquetas (cada print es una impresión)
#End Region

#End Region

#Region "Clases Internas"

    Friend Class DocumentoCampo
        Private strTabla As String
        Private strCampo As String
        Private intLongitud As Integer
        Private strAlineacion As String
        Private intFormatoNumerico As Integer
        Private bPermiteVacios As Boolean
        Private strValor As String
        Private bNoSeparadorMiles As Boolean

        Public Sub New(ByVal aValores() As String)
            strTabla = aValores(0)
            strCampo = aValores(1)
            intLongitud = aValores(2)
            strAlineacion = aValores(3).ToUpper
            If aValores.GetUpperBound(0) >= 4 Then      'Formato numérico
                intFormatoNumerico = aValores(4)
            Else
                intFormatoNumerico = -1
            End If
            If aValores.GetUpperBound(0) >= 5 Then      'permite vacios
                bPermiteVacios = aValores(5).ToUpper = "S"
            Else
                bPermiteVacios = False
            End If
            strValor = ""
            If aValores.GetUpperBound(0) >= 6 Then      'No separador miles
                bNoSeparadorMiles = aValores(6).ToUpper = "M"
            Else
                bNoSeparadorMiles = False
            End If

        End Sub

        Public ReadOnly Property Tabla() As String
            Get
                Tabla = strTabla
            End Get
        End Property

        Public ReadOnly Property Campo() As String
            Get
                Campo = strCampo
            End Get
        End Property

        Public ReadOnly Property Longitud() As Integer
            Get
                Longitud = intLongitud
            End Get
        End Property

        Public ReadOnly Property Alineacion() As String
            Get
                Alineacion = strAlineacion
            End Get
        End Property

        Public ReadOnly Property FormatoNumerico() As Integer
            Get
                FormatoNumerico = intFormatoNumerico
            End Get
        End Property

        Public ReadOnly Property PermiteVacios() As Boolean
            Get
                PermiteVacios = bPermiteVacios
            End Get
        End Property

        Public Property Valor() As String
            Get
                Valor = strValor
            End Get
            Set(ByVal Value As String)
                strValor = Value
            End Set
        End Property

        Public ReadOnly Property NoSeparadorMiles() As Boolean
            Get
                NoSeparadorMiles = bNoSeparadorMiles
            End Get
        End Property

    End Class

#End Region

#Region "Propiedades"
    Public Property ArrayTicket() As ArrayList
        Get
            ArrayTicket = alTicket
        End Get
        Set(ByVal Value As ArrayList)
            alTicket = Value
        End Set
    End Property

    Public ReadOnly Property StringTicket() As String
        Get
            StringTicket = strTicket
        End Get
    End Property

    Public Property Etiquetas() As Boolean
        Get
            Etiquetas = bEtiquetas
        End Get
        Set(ByVal Value As Boolean)
            bEtiquetas = Value
        End Set
    End Property

    ''' <summary>
    ''' Construuye el teste final
    ''' </summary>
    ''' <param name="sExpresion">String con el testo a consultar @EVAL(cadena de texto; si valor era verdadeiro; se valor e falso)</param>
    ''' <returns>String</returns>

    Private Function TratarEvaluacion1(ByVal sExpresion As String) As String

        Dim strOperador As String = ""
        Dim strCadena() As String
        Dim strOriginal As String
        Dim strCadenaEvalVerdadero, strCadenaEvalFalso As String
        Dim bRes As Boolean
        Dim bComparacion As Boolean
        Dim strRes() As String
        Dim cadenaLocal As String   'Cadena con las condiciones a evaluar

        cadenaLocal = sExpresion
        strOriginal = ""
        strCadenaEvalVerdadero = ""
        strCadenaEvalFalso = ""

        Try
            While InStr(cadenaLocal, "@EVAL(") > 0

                'Tratamiento del texto a evaluar
                sExpresion = Mid(cadenaLocal, 1, InStr(InStr(cadenaLocal, "@EVAL("), cadenaLocal, ")"))
                sExpresion = Mid(sExpresion, InStr(sExpresion, "@EVAL("))

                strOriginal = Mid(sExpresion, InStr(sExpresion, "@EVAL(") + 6, InStr(sExpresion, ";") - 7)
                strCadenaEvalVerdadero = Mid(sExpresion, InStr(sExpresion, ";") + 1)
                If InStr(strCadenaEvalVerdadero, ";") > 0 Then
                    strCadenaEvalFalso = Mid(strCadenaEvalVerdadero, InStr(strCadenaEvalVerdadero, ";") + 1)
                    If Mid(strCadenaEvalFalso, strCadenaEvalFalso.Length) = ")" Then
                        strCadenaEvalFalso = Mid(strCadenaEvalFalso, 1, strCadenaEvalFalso.Length - 1)
                    End If
                    strCadenaEvalVerdadero = Mid(strCadenaEvalVerdadero, 1, InStr(strCadenaEvalVerdadero, ";") - 1)
                Else
                    strCadenaEvalVerdadero = Mid(strCadenaEvalVerdadero, 1, InStr(strCadenaEvalVerdadero, ")") - 1)
                End If

                Dim i As Integer = 0
                Dim c As Integer = 0
                Dim strValor As String
                Dim StrRelacional As String
                Dim strRelacional2 As String

                While c < strOriginal.Length
                    strValor = ""
                    'Separamos en textos y signos
                    While (c < strOriginal.Length) AndAlso strOriginal.Substring(c, 1) <> ">" AndAlso strOriginal.Substring(c, 1) <> "<" AndAlso strOriginal.Substring(c, 1) <> "=" AndAlso strOriginal.Substring(c, 1) <> "&" AndAlso strOriginal.Substring(c, 1) <> "|"
                        strValor = strValor + strOriginal.Substring(c, 1)
                        c = c + 1
                    End While
                    'Preparamos el string a validar dentro del vector
                    ReDim Preserve strCadena(i)
                    strCadena(i) = Trim(strValor)

                    'Tratamos el signo y lo metemos en el vector
                    If c < strOriginal.Length Then
                        i = i + 1
                        ReDim Preserve strCadena(i)

                        Select Case strOriginal.Substring(c, 1)
                            Case "<"
                                If strOriginal.Substring(c + 1, 1) = ">" Then
                                    StrRelacional = "<>"
                                    c = c + 1
                                Else
                                    StrRelacional = "<"
                                End If
                                strCadena(i) = StrRelacional
                                i = i + 1
                            Case ">"
                                strCadena(i) = ">"
                                i = i + 1
                            Case "="
                                strCadena(i) = "="
                                i = i + 1
                            Case "&"
                                strCadena(i) = "&&"
                                i = i + 1
                                c = c + 1
                            Case "|"
                                strCadena(i) = "||"
                                i = i + 1
                                c = c + 1
                        End Select
                        c = c + 1
                    End If
                End While

                'Ahora evaluamos las condiciones en pares
                c = 0
                i = -1

                While (c < strCadena.Length)
                    'Obtenemos el primer valor
                    strValor = strCadena(c)
                    c = c + 1
                    'Obtenemos el segundo valor
                    StrRelacional = strCadena(c)
                    c = c + 1
                    'Obtenemos el tercer valor
                    If c < strCadena.Length Then
                        strRelacional2 = strCadena(c)
                        c = c + 1
                    Else
                        strRelacional2 = ""
                    End If
                    'Averiguamos si los valores son o no numéricos
                    'y realizamos las comparaciones
                    If IsNumeric(strValor) And IsNumeric(strRelacional2) Then
                        'Es numerico
                        Dim dValor1 As Double = strValor     'ToDouble
                        Dim dValor2 As Double = strRelacional2     'ToDouble

                        Select Case StrRelacional
                            Case ">"        'A>B
                                bComparacion = dValor1 > dValor2
                            Case "<"        'A<B
                                bComparacion = dValor1 < dValor2
                            Case "="        'A=B
                                bComparacion = dValor1 = dValor2
                            Case "<>"       'A<>B
                                bComparacion = dValor1 <> dValor2
                        End Select
                    Else
                        'Es string
                        Select Case StrRelacional
                            Case ">"        'A>B
                                bComparacion = strValor > strRelacional2
                            Case "<"        'A<B
                                bComparacion = strValor < strRelacional2
                            Case "="        'A=B
                                bComparacion = strValor = strRelacional2
                            Case "<>"       'A<>B
                                bComparacion = strValor <> strRelacional2
                        End Select
                    End If
                    i = i + 1
                    ReDim Preserve strRes(i)
                    strRes(i) = CType(bComparacion, String)
                    If c < strCadena.Length Then
                        If strCadena(c) = "&&" OrElse strCadena(c) = "||" Then
                            i = i + 1
                            ReDim Preserve strRes(i)
                            strRes(i) = strCadena(c)
                            c = c + 1
                        End If
                    End If
                End While

                'Combinamos los resultados obtenidos
                Dim p1, p2 As String

                c = 0
                While c < strRes.Length   'Tantas pasadas como resultado-1
                    If c + 1 >= strRes.Length Then
                        'Es el último y asignamos su valor
                        bRes = strRes(c)
                        Exit While
                    Else
                        'Sacamos el primer valor
                        p1 = strRes(c)
                        c = c + 1
                        StrRelacional = strRes(c)
                        c = c + 1
                        p2 = strRes(c)

                        Select Case StrRelacional
                            Case "&&"       'a&&b
                                bRes = CBool(p1) AndAlso CBool(p2)
                            Case "||"       'a||b
                                bRes = CBool(p1) OrElse CBool(p2)
                        End Select

                        strRes(c) = CType(bRes, String)
                    End If
                End While

                'Una vez evaluados se devuelve el valor
                'esta preparado para hacer multiples evaluaciones
                If InStr(sExpresion, "#") > 0 Then
                    sExpresion = sExpresion + ")"
                End If
                If bRes = True Then strOperador = strCadenaEvalVerdadero Else strOperador = strCadenaEvalFalso
                If InStr(strOperador, "(#") > 0 Then strOperador = strOperador + ")"
                cadenaLocal = Replace(cadenaLocal, sExpresion, strOperador)
                strOperador = ""
            End While
            TratarEvaluacion1 = cadenaLocal
        Catch ex As Exception
        End Try
    End Function

    Private Function TratarEvaluacion(ByVal sExpresion As String) As String
        TratarEvaluacion = TratarEvaluacion1(sExpresion)
    End Function

    Public Sub Generar(ByVal ds As DataSet)

        Dim bPasarTexto As Boolean = True       'Indica si todo el texto va al ticket
        Dim bDetalle As Boolean = False         'Indica si estamos en un bloque de detalle
        Dim i As Integer                        'Indice para recorrer el array de campos
        Dim m As Integer                        'Indice para recorrer un array interno
        Dim n As Integer                        'Idem
        Dim o As Integer                        'Idem
        Dim p As Integer                        'Idem
        Dim strCadena As String                 'Contiene la línea original
        Dim strValor As String                  'Valor a escribir
        Dim strTablaDet As String = ""          'Tabla del bloque detalle
        Dim alDetalle As ArrayList              'Arraylist con los campos de detalle
        Dim intCintaPapel As Integer            'Contiene la posición donde el texto fin de impresion
        Dim item As DocumentoCampo

        If alCampos.Count = 0 Then Exit Sub

        alTicket = New ArrayList
        alDocumento = New ArrayList
        'Copiamos el documento original
        alDocumento = alDocumentoOriginal.Clone

        'Vemos si tenemos que poner el testo @posicioncinta
        Try
            If ds.Tables("General") Is Nothing Then
                intCintaPapel = -1
            Else
                intCintaPapel = ds.Tables("General").Rows(0).Item("PosicionCinta")
                'Ponemos el testo a remplazar dentro del tkt
                alTicket.Add("(#ITicket)" & intCintaPapel & "(#FTicket)")
            End If
        Catch ex As Exception
            intCintaPapel = -1
        End Try

        strTicket = ""
        'Primero pasamos los valores a los campos
        Try
            For i = 0 To alCampos.Count - 1
                item = CType(alCampos(i), DocumentoCampo)
                Try
                    If ds.Tables(item.Tabla).Rows.Count = 0 Then
                        item.Valor = ""

                    Else
                        item.Valor = FormateaValor(item, ds.Tables(item.Tabla).Rows(0)(item.Campo))
                    End If
                Catch ex As Exception
                    item.Valor = "" 'Si el campo no es visible
                End Try
            Next

            'Trabajamos con el documento y lo releemos línea por línea
            For i = 0 To alDocumento.Count - 1
                If CStr(alDocumento(i)).ToUpper.StartsWith("(#INISECCION)") Then bPasarTexto = False
                If bPasarTexto AndAlso CStr(alDocumento(i)).ToUpper.StartsWith("(#FINSECCION)") Then bPasarTexto = False
                If bPasarTexto AndAlso CStr(alDocumento(i)).ToUpper.StartsWith("(#INIDETALLE;") Then
                    bPasarTexto = False
                    bDetalle = True
                    'Hay que extraer el nombre de la tabla que se va a visualizar en el detalle
                    strTablaDet = CStr(alDocumento(i)).Split(New [Char]() {";"c})(1)
                    strTablaDet = Left(strTablaDet, strTablaDet.Length - 1)

                End If
                If bPasarTexto AndAlso CStr(alDocumento(i)).ToUpper.StartsWith("(#FINDETALLE;") Then
                    bPasarTexto = False
                    bDetalle = False
                End If
                If bPasarTexto Then
                    If bDetalle = False Then
                        'Vemos si tiene %...% y ponemos el valor
                        If CStr(alDocumento(i)).IndexOf("%") > -1 Then
                            'Tiene que tener el valor del campo
                            For m = 0 To alCampos.Count - 1
                                item = CType(alCampos(m), DocumentoCampo)
                                If InStr(CStr(alDocumento(i)), "@EVAL") > 0 Then
                                    alDocumento(i) = Replace(alDocumento(i), "%" & item.Tabla & ";" & item.Campo & "%", Replace(Replace(item.Valor, "(", "{"), ")", "}"))
                                Else
                                    alDocumento(i) = Replace(alDocumento(i), "%" & item.Tabla & ";" & item.Campo & "%", item.Valor)
                                End If
                            Next m
                            If InStr(CStr(alDocumento(i)), "@EVAL") > 0 Then
                                alDocumento(i) = TratarEvaluacion(alDocumento(i))
                            End If
                        End If
                        alTicket.Add(alDocumento(i))
                    Else
                        'Luego tenemos que sacar el indice donde acaba el detalle y buscar
                        '<ALDETALLE> los valores que hay que mostrar
                        '<STRCADENA> la cadena maestra a mostrar
                        '<ICAMPO> el indice donde se han acumulado esos items
                        'Bucle principal del do que va hasta el próximo FINDETALLE
                        alDetalle = New ArrayList
                        For p = i + 1 To alDocumento.Count - 1
                            If CStr(alDocumento(p)).ToUpper.StartsWith("(#FINDETALLE;") Then Exit For
                        Next
                        'Recorre todos los campos que hayen el array llevarlos al alDetalle
                        For m = 0 To alCampos.Count - 1
                            item = CType(alCampos(m), DocumentoCampo)
                            If item.Tabla = strTablaDet Then
                                alDetalle.Add(item)
                            End If
                        Next

                        'Bucle de lectura de los campos del detalle
                        If TelviZa.Helpers.DataTable.TableIsInDataSet(ds, strTablaDet) Then
                            For o = 0 To ds.Tables(strTablaDet).Rows.Count - 1

                                For m = i To p - 1
                                    'Generamos la línea
                                    strCadena = CStr(alDocumento(m))
                                    If strCadena.IndexOf("%") > -1 Then
                                        'Tiene que tener el valor del campo
                                        For n = 0 To alDetalle.Count - 1
                                            item = CType(alDetalle(n), DocumentoCampo)
                                            If ds.Tables(strTablaDet).Rows(o).Item(item.Campo) Is System.DBNull.Value Then strValor = "" Else strValor = FormateaValor(item, ds.Tables(strTablaDet).Rows(o).Item(item.Campo))
                                            If InStr(strCadena, "@EVAL") > 0 Then
                                                strCadena = Replace(strCadena, "%" & item.Tabla & ";" & item.Campo & "%", Replace(Replace(strValor, "(", "{"), ")", "}"))
                                            Else
                                                strCadena = Replace(strCadena, "%" & item.Tabla & ";" & item.Campo & "%", strValor)
                                            End If
                                        Next
                                        If InStr(strCadena, "@EVAL") > 0 Then
                                            strCadena = TratarEvaluacion(strCadena)
                                        End If
                                    End If
                                    alTicket.Add(strCadena)
                                Next

                            Next
                            'Sacamos el índice a la posición FinDetalle
                            i = p - 1
                        End If

                    End If
                End If
                bPasarTexto = True
            Next

            If intCintaPapel <> -1 Then
                alTicket.Add("(#Fin)")
            End If

            'Finalmente construimos el string de salida, añadiendo saltos de línea
            For i = 0 To alTicket.Count - 1
                strTicket = strTicket & CStr(alTicket(i)) & vbNewLine
            Next

        Catch ex As Exception
            MsgBox("Error en la generacion del ticket:" & ex.Message)
        End Try

    End Sub

    '
    'Objetivo: Imprimir en formato directo el ticket
    '
    Public Sub Imprimir(ByVal NumeroDeCopias As Integer, ByVal TPVPeriferico As DataTable)

        Dim i As Integer

        Try
            Dim MyDirectPrint As New DirectPrintHelper(TPVPeriferico)
            MyDirectPrint.ArrayListTexto = alTicket
            MyDirectPrint.Etiquetas = Etiquetas
            For i = 1 To NumeroDeCopias
                MyDirectPrint.Imprimir(i)
                If i < NumeroDeCopias Then
                    Threading.Thread.Sleep(2000)
                End If
            Next
        Catch ex As Exception
            MsgBox("Error en la impresion:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Devuelve el valor formateado según la longitud del documento
    ''' </summary>
    Private Function FormateaValor(ByVal Campo As DocumentoCampo, ByVal Valor As Object) As String
        Try
            If Campo.PermiteVacios Then
                'Si el valor es 0 y el tipo numerico, y el permitir vacios a TRUE, resetea el valor formateado
                'a cadena vacia
                Select Case Valor.GetType.ToString
                    Case "System.Double", "System.Int16", "System.Int32"
                        If Valor = 0 Then Return TelviZa.Helpers.String.PadRight("", Campo.Longitud)
                    Case Else
                        If IsNumeric(Valor) Then
                            If CDbl(Valor) = 0 Then Return TelviZa.Helpers.String.PadRight("", Campo.Longitud)
                        ElseIf Val("0" & Trim(CStr(Valor))) = 0 Then
                            Return TelviZa.Helpers.String.PadRight("", Campo.Longitud)
                        End If
                End Select
            End If
            'Si el campo es de tipo numérico se le dá el formato para Epson
            If Campo.FormatoNumerico >= 0 Then
                Valor = Format(Valor, TelviZa.Helpers.String.FormatStringNumeric(Campo.FormatoNumerico))
            End If
            If Campo.NoSeparadorMiles Then
                Valor = Replace(Valor, Aplicacion.sSeparadorMiles, "")                 'SI NO SE NECESITA IMPRIMIR EL PUNTO DE  LOS MILES
            End If
            'Se le pone la longitud y la alineación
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
            Return TelviZa.Helpers.String.PadLeft(Valor.ToString, Campo.Longitud)
        End Try

    End Function

#End Region

#Region "Constructor"
    Public Sub New(ByVal FicheroDefinicion As String)
        Dim alTemporal As New ArrayList
        Dim bPasarTexto As Boolean = True
        Dim bEstamosCampos As Boolean = False
        Dim strLinea As String

        alDocumentoOriginal = New ArrayList
        alCampos = New ArrayList

        'Cargamos la definición del fichero en un ArrayList
        If System.IO.File.Exists(FicheroDefinicion) Then
            Dim sr As New System.IO.StreamReader(FicheroDefinicion, System.Text.Encoding.GetEncoding(850))
            Try
                While sr.Peek() > -1  'Cargar el archivo pantalla en un Arraylist
                    strLinea = sr.ReadLine
                    If strLinea.StartsWith("//") Then bPasarTexto = False
                    If bPasarTexto AndAlso strLinea.StartsWith("(#IniCampos)") Then
                        bPasarTexto = False
                        bEstamosCampos = True
                    End If
                    If bPasarTexto AndAlso strLinea.StartsWith("(#FinCampos)") Then
                        bPasarTexto = False
                        bEstamosCampos = False
                    End If
                    If bPasarTexto Then
                        If bEstamosCampos Then
                            alCampos.Add(New DocumentoCampo(Split(strLinea, ";")))
                        Else
                            alDocumentoOriginal.Add(strLinea)
                        End If
                    End If
                    bPasarTexto = True
                End While
            Finally
                sr.Close()
            End Try
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False) & " " & FicheroDefinicion, Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
#End Region

End Class
