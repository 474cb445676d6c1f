' Turns a 13-character scale barcode into sale lines by reading the ticket records that the scale
' has written to a text file. LeerArchivo checks the configuration and the barcode, maps the
' barcode's scale code to a fallback article, and records the barcode in
' Aplicacion.CodigosDeBalanzaLeidos. It then hands off to the parser for series A or L, chosen by
' sSerieBalanzaRX. Each parser finds the ticket's header line with LeeLineaDeFichero, joins the
' following records with LeeVentaDeFichero, and inserts one sale line per product record.
' CancelarTicketEnFicheroRX later rewrites the file, marking the recorded tickets with a leading
' "*", which the parsers report as already invoiced.
Imports System.IO
Public Class BalanzaInterpretarArchivo

    ''' <summary>
    ''' Returns True once the barcode is dealt with: lines inserted, a fallback line inserted, or an
    ''' "invoiced" notice shown. It returns False when the configuration is incomplete, the barcode
    ''' is not a scale code, or no fallback article is found.
    ''' </summary>
    Public Shared Function LeerArchivo(ByVal sCB As String) As Boolean

        '1. Comprobaciones previas
        If _
            Parametros.Balanza.Configuracion.sArchivoLectura.Length = 0 OrElse _
            Parametros.Balanza.Configuracion.sCodigoLecturaArchivo.Length = 0 OrElse _
            Parametros.Balanza.Configuracion.sInicioCodigoLectura.Length = 0 OrElse _
            Parametros.Balanza.Configuracion.sCodigoArticuloVarios.Length = 0 _
            Then _
            Return False

        '2. ¿Es un código de balanza?
        If Mid(sCB, 1, 2) <> Parametros.Balanza.Configuracion.sInicioCodigoLectura & "0" Then _
            Return False

        '3. Tiene formato correcto?
        If sCB.Length <> 13 Then _
            Return False

        ' Characters 2–3 of the barcode are the scale code. Because step 2 requires character 2 to
        ' be "0", the code always starts with "0". Example: "2030412001505" gives scale "03",
        ' ticket "0412" and amount "00150".
        Dim dttArticulo As DataTable = ArticuloSegunMaster(Mid(sCB, 2, 2))

        If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
            ' With no file to read, the whole barcode amount is charged as one unit of the
            ' fallback article, so the sale can still go ahead.
            If Not File.Exists(Parametros.Balanza.Configuracion.sArchivoLectura) Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Balanza", "msg_NoFichero", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Aplicacion.Venta.InsertaLinea(CStr(dttArticulo.Rows(0).Item("CodigoDeArticulo")), CStr(dttArticulo.Rows(0).Item("Descripcion")), ImporteSegunCodigoBarras(sCB), Venta.PorDescuento, 1, 0, sCB, "", True, False, -1)
                Return True
            End If
            'Memorizamos en el array el código que nos llega
            Dim iPosicion As Integer
            ' The array grows by one slot for each call and keeps earlier entries. The barcode is
            ' stored before parsing, so CancelarTicketEnFicheroRX marks the ticket whatever the
            ' parse result is.
            If Aplicacion.CodigosDeBalanzaLeidos Is Nothing Then
                iPosicion = 0
            Else
                iPosicion = Aplicacion.CodigosDeBalanzaLeidos.Length
            End If
            ReDim Preserve Aplicacion.CodigosDeBalanzaLeidos(iPosicion)
            Aplicacion.CodigosDeBalanzaLeidos(iPosicion) = sCB

            Dim sCBArticulo As String = CStr(dttArticulo.Rows(0).Item("CodigoDeArticulo"))
            ' The parser result selects the outcome: 0 means no matching header line, 1 means
            ' lines were inserted, and 2 means only a line with the "*" mark was found.
            Select Case InterpretarFichero(sCB, sCBArticulo)
                Case 0 'No existe el ticket
                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Balanza", "msg_NoTicket", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' For the fallback, the price is the barcode amount, read by
                    ' ImporteSegunCodigoBarras, and the quantity is 1.
                    Aplicacion.Venta.InsertaLinea(CStr(dttArticulo.Rows(0).Item("CodigoDeArticulo")), CStr(dttArticulo.Rows(0).Item("Descripcion")), ImporteSegunCodigoBarras(sCB), Venta.PorDescuento, 1, 0, sCB, "", True, False, -1)
                    Return True
                Case 1  'Interpretado con éxito. Será limpiado cuando se cancele la venta
                    Return True
                Case 2  'El ticket ya ha sido facturado. Podemos limpiar este registro
                    ' No sale line is inserted here. The barcode stays in the array.
                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "Ticket", False) & " " & Aplicacion.CadenaTraducida("Generico", "Facturado", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return True
            End Select
            Return False
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' sCodigoArticuloVarios holds entries in the form "[code,article]". Example: for
    ''' "[03,VARIOS3][05,V5]" and master "03", InStr gives 1, Mid from 5 gives "VARIOS3][05,V5]",
    ''' and cutting before the first "]" leaves "VARIOS3".
    ''' </summary>
    Private Shared Function ArticuloSegunMaster(ByVal sMaster As String) As DataTable
        Dim lret As Integer = InStr(Parametros.Balanza.Configuracion.sCodigoArticuloVarios, "[" & sMaster & ",")
        ' The offset of 4 skips "[", the two-character code and ",", so the master must be two
        ' characters long. If the code is absent, InStr gives 0 and the text is taken from the
        ' fourth character of the list.
        Dim sVarios As String = Mid(Parametros.Balanza.Configuracion.sCodigoArticuloVarios, lret + 4)
        lret = InStr(sVarios, "]")
        sVarios = Mid(sVarios, 1, lret - 1)
        Dim dttArticulo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sVarios, "'", "''") & "'", False, True)
        Return dttArticulo.Copy
    End Function

    ''' <summary>
    ''' Any other series, and any exception caught in the interpreters before a line is inserted,
    ''' leaves the default 0, which LeerArchivo treats as ticket not found.
    ''' </summary>
    Private Shared Function InterpretarFichero(ByVal sCB As String, ByVal sArticuloDefecto As String) As Integer


        ' The series letter is compared in upper case, so "a" and "l" select the same parsers as
        ' "A" and "L".
        Select Case Parametros.Balanza.Configuracion.sSerieBalanzaRX.ToUpper

            Case "A" 'Para balanzas con velocidad de transmisión 4800 y 8 bit
                Return InterpretarFicheroDalbebexSerieA(sCB, sArticuloDefecto)

            Case "L" 'Para balanzas con velocidad de transmisión 2400 y 9 bit
                Return InterpretarFicheroDalbebexSerieL(sCB, sArticuloDefecto)

        End Select

    End Function

    ''' <summary>
    ''' Builds one row per header line in the file that fits the series pattern, with the scale
    ''' code, the ticket number and a signed amount. Each "?" in the pattern matches exactly one
    ''' character under Like.
    ''' </summary>
    Public Shared Function ObtenerTicketsNoLeidos() As DataTable
        Dim sPatronFichero As String = ""
        Dim dttDevolver As New DataTable
        Dim iSigno As Integer = 1

        dttDevolver.Columns.Add("Balanza", GetType(String))
        dttDevolver.Columns.Add("Ticket", GetType(String))
        dttDevolver.Columns.Add("Importe", GetType(Double))

        ' With any other series letter the pattern stays empty. An empty prefix is Like an empty
        ' pattern, so every line is added, with only Balanza filled in.
        Select Case Parametros.Balanza.Configuracion.sSerieBalanzaRX.ToUpper
            Case "A"
                sPatronFichero = "??" & Parametros.Balanza.Configuracion.sCodigoLecturaArchivo & "??A"
            Case "L"
                sPatronFichero = "??" & Parametros.Balanza.Configuracion.sCodigoLecturaArchivo & "??B00"
        End Select
        Try
            Using lector As New StreamReader(Parametros.Balanza.Configuracion.sArchivoLectura)
            With lector
                Do While .Peek > -1
                    Dim fstring As String = .ReadLine

                    ' Only the line's first characters, as many as the pattern has, are compared,
                    ' so any text after the pattern does not matter.
                    If Mid(fstring, 1, sPatronFichero.Length) Like sPatronFichero Then
                        Dim dtrwFila As DataRow = dttDevolver.NewRow
                        'El código de balanza es los dos primeros caracteres
                        dtrwFila.Item("Balanza") = Mid(fstring, 1, 2)
                        iSigno = 1

                        Select Case Parametros.Balanza.Configuracion.sSerieBalanzaRX.ToUpper

                            Case "A" 'Para balanzas con velocidad de transmisión 4800 y 8 bit
                                dtrwFila.Item("Ticket") = Mid(fstring, 8, 4)

                                If Mid(fstring, 12, 1) = "1" Then
                                    iSigno = -1
                                End If
                                ' Series A layout: ticket in characters 8–11, sign in character 12
                                ' ("1" means negative), and amount in characters 13–17 in
                                ' hundredths. Example: "00375" with sign "1" gives -3.75.
                                dtrwFila.Item("Importe") = CDbl(Mid(fstring, 13, 5)) / 100 * iSigno

                            Case "L" 'Para balanzas con velocidad de transmisión 2400 y 9 bit
                                dtrwFila.Item("Ticket") = Mid(fstring, 8, 6)

                                If Mid(fstring, 23, 1) = "1" Then
                                    iSigno = -1
                                End If
                                ' Series L layout: ticket in characters 8–13, sign in character
                                ' 23, and amount in characters 24–32. Example: "000001250" with
                                ' sign "0" gives 12.50.
                                dtrwFila.Item("Importe") = CDbl(Mid(fstring, 24, 9)) / 100 * iSigno

                        End Select
                        dttDevolver.Rows.Add(dtrwFila)
                    End If
                Loop
                .Close()
            End With
            End Using
            Return dttDevolver
        Catch ex As Exception
            Return dttDevolver
        End Try
    End Function

    ''' <summary>
    ''' Requires CodigosDeBalanzaLeidos to hold at least an empty array. For each stored barcode the
    ''' whole file is read and written back, so each pass sees the marks made by the passes before
    ''' it. Finally the array is reset so that the next sale starts empty.
    ''' </summary>
    Public Shared Sub CancelarTicketEnFicheroRX()
        For iCodigos As Integer = 0 To Aplicacion.CodigosDeBalanzaLeidos.Length - 1
            Dim sCB As String = Aplicacion.CodigosDeBalanzaLeidos(iCodigos)
            Dim sLineasAEliminar As String = ""

            ' This builds the same pattern the parsers use: scale code, reading code, two
            ' wildcards, the series marker, then the four ticket characters. For series L the
            ' continuation records fit this pattern too, so they are marked along with the header.
            Select Case Parametros.Balanza.Configuracion.sSerieBalanzaRX.ToUpper
                Case "A"
                    sLineasAEliminar = _
                    BalanzaSegunCodigoBarras(sCB) & Parametros.Balanza.Configuracion.sCodigoLecturaArchivo & "??A" & _
                        TicketSegunCodigoBarras(sCB, 4)
                Case "L"
                    sLineasAEliminar = _
                    BalanzaSegunCodigoBarras(sCB) & Parametros.Balanza.Configuracion.sCodigoLecturaArchivo & "??B00" & _
                        TicketSegunCodigoBarras(sCB, 4)

            End Select

            Try
                Dim lst As New ArrayList

                Using lector As New StreamReader(Parametros.Balanza.Configuracion.sArchivoLectura)
                With lector
                    Do While .Peek > -1
                        Dim fstring As String = .ReadLine

                        If Mid(fstring, 1, sLineasAEliminar.Length) Like sLineasAEliminar Then
                            fstring = "*" & fstring & "#T" & _
                            Venta.Cabecera.Rows(0).Item("NumeroDeTienda") & _
                            "C" & Venta.Cabecera.Rows(0).Item("NumeroDeCaja") & "-" & _
                            Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "#"
                        End If

                        lst.Add(fstring)
                    Loop
                    .Close()
                End With
                End Using
                ' Passing False overwrites the file. Every line is written back with CRLF, marked
                ' or not. If an error occurs, only this barcode's rewrite is skipped and the loop
                ' goes on.
                Using escritor As New StreamWriter(Parametros.Balanza.Configuracion.sArchivoLectura, False)
                With escritor
                    For Each sLinea As String In lst
                        .Write(sLinea & vbCrLf)
                    Next
                    .Close()
                End With
                End Using
            Catch ex As Exception
            End Try
        Next
        'Inicializamos el array
        Aplicacion.CodigosDeBalanzaLeidos = Nothing
    End Sub

    ''' <summary>
    ''' Series L parser. It returns 1 once records are processed, 0 when the ticket is absent, and 2
    ''' when only a marked copy exists. The joined text is read as fixed-width records of 38
    ''' characters: 6 for the article number, 6 for the weight, 1 for the sign, 9 for the amount, 12
    ''' starting with the 7-digit price, and 4 starting with the department.
    ''' </summary>
    Private Shared Function InterpretarFicheroDalbebexSerieL(ByVal sCB As String, ByVal sArticuloDefecto As String) As Integer
        Dim blnArtEspecial As Boolean
        Dim blnPeso As Boolean
        Dim dblPeso As Double
        Dim dblPesoKGSumados As Double
        Dim dblPrecio As Double
        Dim dblImporte As Double
        Dim dblCodigoDepartamento As Double
        Dim dttArticulo As DataTable
        Dim sLineasAeliminar As String
        Dim lnLinea As Long
        Dim iContadorLineas As Integer
        Dim sCodigoBarrasExt As String

        Dim blnLineaInsertada As Boolean
        Dim iNumeroLineasProducto As String

        Dim sPatronFichero As String = ""

        Try
            sLineasAeliminar = _
                    BalanzaSegunCodigoBarras(sCB) & Parametros.Balanza.Configuracion.sCodigoLecturaArchivo & "??B00" & _
                        TicketSegunCodigoBarras(sCB, 4)

            ' lnLinea comes back as the 1-based line number of the header, which lets the
            ' continuation read start just after it.
            Dim stringParaProcesar As String = LeeLineaDeFichero(sLineasAeliminar, lnLinea)

            If stringParaProcesar.Length = 0 Then
                ' Under Like, a leading "*" is a wildcard. Together with the one extra character
                ' that Mid takes, this matches a line whose characters from position 2 onward fit
                ' the pattern, such as a line carrying the "*" mark.
                stringParaProcesar = LeeLineaDeFichero("*" & sLineasAeliminar, lnLinea)
                If stringParaProcesar.Length = 0 Then
                    Return 0
                Else
                    Return 2
                End If
            End If

            ' The header and its continuation lines are joined into a single string, so records
            ' can continue across line breaks.
            stringParaProcesar &= LeeVentaDeFichero(sLineasAeliminar, lnLinea, "B")

            Dim sCBOriginal As String = stringParaProcesar
            iContadorLineas = 0
            dblPesoKGSumados = 0

            ' The first 44 characters of the joined text come before the first product record.
            stringParaProcesar = Mid(stringParaProcesar, 45)
            iNumeroLineasProducto = 2

            ' Parsing stops when the text runs out or when the next 16 characters are all zeros.
            While stringParaProcesar.Length > 0 And Mid(stringParaProcesar, 1, 16) <> "0000000000000000"

                'obtener codigo de barras
                sCodigoBarrasExt = Mid(stringParaProcesar, 1, 6)

                ' Leading zeros are stripped one at a time, so "000123" becomes "123". An all-zero
                ' code leaves an empty string, which CLng rejects, and control goes to the catch.
                If Parametros.General.Configuracion.blnCBIgnorar0 Then
                    Dim lsret As Integer = InStr(sCodigoBarrasExt, "0")
                    Do Until Not (lsret = 1)
                        sCodigoBarrasExt = Mid(sCodigoBarrasExt, lsret + 1)
                        lsret = InStr(sCodigoBarrasExt, "0")
                    Loop
                End If

                stringParaProcesar = Mid(stringParaProcesar, 7)
                blnArtEspecial = False

                ' The article is matched by its numeric code plus its scale code. If that fails,
                ' it is matched by the numeric code with no scale name. If that also fails, the
                ' fallback article is used and flagged.
                Dim sFiltroBusqueda As String = "ArticulosExtendidoNumerador1=" & CLng(sCodigoBarrasExt)

                sFiltroBusqueda &= " AND ArticulosExtendidoNombre1='" & Replace(BalanzaSegunCodigoBarras(sCB), "'", "''") & "'"

                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sFiltroBusqueda, False, True)
                If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                    sFiltroBusqueda = "ArticulosExtendidoNumerador1=" & CLng(sCodigoBarrasExt) & " AND ArticulosExtendidoNombre1 IS NULL"
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sFiltroBusqueda, False, True)
                    If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                        blnArtEspecial = True
                        dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticuloDefecto, "'", "''") & "'", False, True)
                    End If
                End If

                'PESO
                'Los pesos vendrán en la balanza en gramos
                If dttArticulo.Rows.Item(0).Item("UnidadDeMedida") IsNot DBNull.Value AndAlso dttArticulo.Rows.Item(0).Item("UnidadDeMedida").ToUpper = "KG" Then
                    ' Weights arrive in grams. For KG articles, "001250" becomes 1.25; for other
                    ' units it stays 1250.
                    dblPeso = CDbl(Mid(stringParaProcesar, 1, 6)) / 1000
                Else
                    dblPeso = CDbl(Mid(stringParaProcesar, 1, 6))
                End If

                stringParaProcesar = Mid(stringParaProcesar, 7)

                ' Only "0" means positive; any other sign character negates the weight.
                blnPeso = IIf(Mid(stringParaProcesar, 1, 1) = "0", True, False)
                If Not blnPeso Then 'Si es menor que 0, cojer valor negativo
                    dblPeso *= -1
                End If

                stringParaProcesar = Mid(stringParaProcesar, 2)

                ' After the amount, Mid(…, 10) skips its 9 digits. The next Mid(…, 13) skips the
                ' 7-digit price plus 5 more characters, and Mid(…, 5) skips the 2-digit department
                ' plus 2.
                dblImporte = CDbl(Mid(stringParaProcesar, 1, 9)) / 100

                stringParaProcesar = Mid(stringParaProcesar, 10)
                dblPrecio = CDbl(Mid(stringParaProcesar, 1, 7)) / 100

                stringParaProcesar = Mid(stringParaProcesar, 13)
                dblCodigoDepartamento = CDbl(Mid(stringParaProcesar, 1, 2))

                stringParaProcesar = Mid(stringParaProcesar, 5)

                Dim queInsertaLinea As Boolean

                If blnArtEspecial Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & " " & sCodigoBarrasExt, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    queInsertaLinea = Aplicacion.Venta.InsertaLinea(CStr(dttArticulo.Rows(0).Item("CodigoDeArticulo")), CStr(dttArticulo.Rows(0).Item("Descripcion")), dblPrecio, Venta.PorDescuento, dblPeso, 0, sCB, "", True, False, -1)
                Else
                    queInsertaLinea = Aplicacion.Venta.InsertaLinea(CStr(dttArticulo.Rows(0).Item("CodigoDeArticulo")), CStr(dttArticulo.Rows(0).Item("Descripcion")), dblPrecio, Venta.PorDescuento, dblPeso, 0, sCB, "", True, False, -1)
                End If

                ' Only lines that were inserted count toward the KG total shown below. Weights of
                ' non-KG articles are left out.
                If queInsertaLinea Then
                    blnLineaInsertada = True
                    If dttArticulo.Rows.Item(0).Item("UnidadDeMedida") IsNot DBNull.Value AndAlso dttArticulo.Rows.Item(0).Item("UnidadDeMedida").ToUpper = "KG" Then
                        dblPesoKGSumados += dblPeso
                    End If
                End If
                iContadorLineas += 1
                '
                'En el siguiente artículo no existe un código de barras válido. Pasamos al siguiente
                '
                If iContadorLineas Mod CDbl(iNumeroLineasProducto) = 0 Then
                    ' After every second record, 10 trailing characters are skipped. If text
                    ' remains, the next 44-character block is skipped as well, just like the
                    ' first, and the count starts again.
                    stringParaProcesar = Mid(stringParaProcesar, 11)

                    If stringParaProcesar.Length > 0 Then
                        stringParaProcesar = Mid(stringParaProcesar, 45)
                        iContadorLineas = 0
                    End If
                End If
            End While
            ' The total is the sum of signed kilograms. Example: 1.25 and 0.40 show 1.65.
            If Parametros.Balanza.Configuracion.blnAvisoTotalPesoTicket Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_PesoEnTicket", False) & ": " & dblPesoKGSumados, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return 1
        Catch ex As Exception
            MsgBox(ex.Message)
            ' If a line was already inserted, returning 1 keeps LeerArchivo from adding the
            ' whole-ticket fallback on top of it. Otherwise the default 0 makes LeerArchivo treat
            ' the ticket as not found.
            If blnLineaInsertada Then Return 1
        End Try
    End Function

    ''' <summary>
    ''' Series A parser. Its header pattern ends in "A" plus the ticket number, and its records are
    ''' 16 characters: 5 for the article code, 5 for the weight in grams, 1 for the sign, and 5 for
    ''' the sale amount in hundredths. The return values match the series L parser.
    ''' </summary>
    Private Shared Function InterpretarFicheroDalbebexSerieA(ByVal sCB As String, ByVal sArticuloDefecto As String) As Integer
        Dim blnPeso As Boolean
        Dim dblPeso As Double
        Dim dblPrecio As Double
        Dim dblPrecioCalculado As Double
        Dim dblVentaCalculada As Double
        Dim dttArticulo As DataTable
        Dim sLineasAeliminar As String
        Dim lnLinea As Long
        Dim iContadorLineas As Integer
        Dim sCodigoBarrasExt As String

        Dim blnLineaInsertada As Boolean
        Dim sNumeroLineasProducto As String

        Try
            sLineasAeliminar = _
                    BalanzaSegunCodigoBarras(sCB) & Parametros.Balanza.Configuracion.sCodigoLecturaArchivo & "??A" & _
                        TicketSegunCodigoBarras(sCB, 4)

            Dim stringParaProcesar As String = LeeLineaDeFichero(sLineasAeliminar, lnLinea)

            If stringParaProcesar.Length = 0 Then
                stringParaProcesar = LeeLineaDeFichero("*" & sLineasAeliminar, lnLinea)
                If stringParaProcesar.Length = 0 Then
                    Return 0
                Else
                    Return 2
                End If
            End If

            ' Continuation lines are gathered by the header's first 6 characters (scale code,
            ' reading code, two characters). Gathering stops at the next line that has "A" in
            ' character 7.
            stringParaProcesar &= LeeVentaDeFichero(Mid(stringParaProcesar, 1, 6), lnLinea, "A")

            Dim sCBOriginal As String = stringParaProcesar
            iContadorLineas = 0

            ' The first 22 characters of the joined text come before the first record.
            stringParaProcesar = Mid(stringParaProcesar, 23)

            sNumeroLineasProducto = 6
            While stringParaProcesar.Length > 0 And Mid(stringParaProcesar, 1, 16) <> "0000000000000000"

                'obtener codigo de barras
                sCodigoBarrasExt = Mid(stringParaProcesar, 1, 5)

                If Parametros.General.Configuracion.blnCBIgnorar0 Then
                    Dim lsret As Integer = InStr(sCodigoBarrasExt, "0")
                    Do Until Not (lsret = 1)
                        sCodigoBarrasExt = Mid(sCodigoBarrasExt, lsret + 1)
                        lsret = InStr(sCodigoBarrasExt, "0")
                    Loop
                End If

                ' Unlike series L, the weight is always divided by 1000, whatever the article's
                ' unit.
                stringParaProcesar = Mid(stringParaProcesar, 6)

                'PESO
                'Los pesos vendrán en la balanza en gramos
                dblPeso = CDbl(Mid(stringParaProcesar, 1, 5)) / 1000
                stringParaProcesar = Mid(stringParaProcesar, 6)

                blnPeso = IIf(Mid(stringParaProcesar, 1, 1) = "0", True, False)
                If Not blnPeso Then 'Si es menor que 0, cojer valor negativo
                    dblPeso *= -1
                End If

                stringParaProcesar = Mid(stringParaProcesar, 2)
                ' The sale amount is in hundredths: "00375" gives 3.75.
                dblVentaCalculada = CDbl(Mid(stringParaProcesar, 1, 5)) / 100

                dblPrecioCalculado = Aplicacion.Venta.PrecioVenta(sCodigoBarrasExt)

                ' If the list price times the weight, rounded to the company's amount decimals,
                ' reproduces the scale amount, the list price is kept. Otherwise the price is
                ' worked back from the amount. Example: 1.25 kg and 3.75 with a list price of 3.00
                ' keeps 3.00, while a list price of 2.80 gives 3.50, so the price becomes 3.75 /
                ' 1.25 = 3.00.
                If Math.Round(dblPrecioCalculado * Math.Abs(dblPeso), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) = dblVentaCalculada Then
                    dblPrecio = dblPrecioCalculado
                Else
                    dblPrecio = Math.Round(dblVentaCalculada / Math.Abs(dblPeso), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                End If

                ' The stripped scale code is used directly as CodigoDeArticulo. If it is not
                ' found, the fallback article takes its place after a warning.
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigoBarrasExt, "'", "''") & "'", False, True)
                If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & " " & sCodigoBarrasExt, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticuloDefecto, "'", "''") & "'", False, True)
                    If Aplicacion.Venta.InsertaLinea(CStr(dttArticulo.Rows(0).Item("CodigoDeArticulo")), CStr(dttArticulo.Rows(0).Item("Descripcion")), dblPrecio, Venta.PorDescuento, dblPeso, 0, sCB, "", True, False, -1) Then blnLineaInsertada = True
                Else
                    If Aplicacion.Venta.InsertaLinea(CStr(dttArticulo.Rows(0).Item("CodigoDeArticulo")), CStr(dttArticulo.Rows(0).Item("Descripcion")), dblPrecio, Venta.PorDescuento, dblPeso, 0, sCB, "", True, False, -1) Then blnLineaInsertada = True
                End If
                iContadorLineas += 1

                stringParaProcesar = Mid(stringParaProcesar, 6)
                '
                'En el siguiente artículo no existe un código de barras válido. Pasamos al siguiente
                '
                If iContadorLineas Mod CDbl(sNumeroLineasProducto) = 0 Then
                    ' The first group holds 6 records and is followed by 12 filler characters.
                    ' Each later group holds 7 records, with 6 more characters skipped before it.
                    stringParaProcesar = Mid(stringParaProcesar, 13)

                    If stringParaProcesar.Length > 0 Then
                        sNumeroLineasProducto = 7
                        stringParaProcesar = Mid(stringParaProcesar, 7)
                        iContadorLineas = 0
                    End If
                End If
            End While
            Return 1
        Catch ex As Exception
            MsgBox(ex.Message)
            ' As in series L, a partial ticket returns 1. With nothing inserted, the default 0
            ' lets LeerArchivo add the fallback line.
            If blnLineaInsertada Then Return 1
        End Try

    End Function


    ''' <summary>
    ''' Returns the concatenation of continuation lines after line lPos. Lines that do not fit the
    ''' pattern are skipped without stopping the read. Mode "A" stops at a fitting line whose next
    ''' character is "A". Mode "B" stops at a fitting line that fails the literal test below.
    ''' </summary>
    Public Shared Function LeeVentaDeFichero(ByVal sPatron As String, ByVal lPos As Long, ByVal TipoBalanza As String) As String
        Dim fstring As String = ""
        Dim stringDevolver As String = ""
        Dim blnSalir As Boolean = False
        Dim blnEncontrado As Boolean
        Dim dblIndice As Long

        ' The file is opened again and the first lPos lines are discarded, so reading starts right
        ' after the header that LeeLineaDeFichero found.
        With New StreamReader(Parametros.Balanza.Configuracion.sArchivoLectura)
            For dblIndice = 0 To lPos - 1
                .ReadLine()
            Next
            Select Case TipoBalanza
                Case "A"
                    Do While .Peek > -1 And Not blnSalir
                        fstring = .ReadLine
                        blnEncontrado = (Mid(fstring, 1, sPatron.Length) Like sPatron)
                        If blnEncontrado Then
                            ' The character just after the 6-character prefix tells a new series A
                            ' header, marked by "A", from a continuation line.
                            If Mid(fstring, sPatron.Length + 1, 1) = TipoBalanza Then
                                blnSalir = True
                            Else
                                stringDevolver &= fstring
                            End If
                        End If
                    Loop

                Case "B"
                    Do While .Peek > -1 And Not blnSalir
                        fstring = .ReadLine
                        blnEncontrado = (Mid(fstring, 1, sPatron.Length) Like sPatron)
                        If blnEncontrado Then
                            ' Characters 5–6 are replaced with the literal "??" that the pattern
                            ' holds, so a line is kept only if all its other characters equal the
                            ' pattern exactly.
                            If Mid(fstring, 1, 4) & "??" & Mid(fstring, 7, sPatron.Length - 6) = sPatron Then
                                stringDevolver &= fstring
                            Else
                                blnSalir = True
                            End If
                        End If
                    Loop
            End Select
            .Close()
        End With
        Return stringDevolver
    End Function

    ''' <summary>
    ''' Returns the first line whose leading characters fit sPatron under Like, or an empty string
    ''' if none does.
    ''' </summary>
    Public Shared Function LeeLineaDeFichero(ByVal sPatron As String, ByRef lPos As Long) As String
        Dim blnEncontrado As Boolean = False
        Dim fstring As String = ""

        With New StreamReader(Parametros.Balanza.Configuracion.sArchivoLectura)
            ' lPos counts every line read, so on a match it is the 1-based number of that line.
            ' With no match it ends as the total line count.
            lPos = 0
            Do While .Peek > -1 And Not blnEncontrado
                fstring = .ReadLine
                lPos += 1
                blnEncontrado = (Mid(fstring, 1, sPatron.Length) Like sPatron)
            Loop
            .Close()
        End With

        If blnEncontrado Then
            Return fstring
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Both series read the amount from characters 8–12 in hundredths: "00150" gives 1.50. Any
    ''' other series letter returns the default 0.
    ''' </summary>
    Private Shared Function ImporteSegunCodigoBarras(ByVal sCB As String) As Double

        Select Case Parametros.Balanza.Configuracion.sSerieBalanzaRX.ToUpper

            Case "A" 'Para balanzas con velocidad de transmisión 4800 y 8 bit
                Return CDbl(Mid(sCB, 8, 5)) / 100

            Case "L" 'Para balanzas con velocidad de transmisión 2400 y 9 bit
                Return CDbl(Mid(sCB, 8, 5)) / 100

        End Select

    End Function

    ''' <summary>
    ''' The ticket number starts right after the two-character scale code, at character 4. The
    ''' parsers and the cancel routine take 4 characters.
    ''' </summary>
    Private Shared Function TicketSegunCodigoBarras(ByVal sCB As String, ByVal longitud As Integer) As String
        Return Mid(sCB, 4, longitud)
    End Function

    ''' <summary>
    ''' The scale code is characters 2–3, following the single start character.
    ''' </summary>
    Private Shared Function BalanzaSegunCodigoBarras(ByVal sCB As String) As String
        Return Mid(sCB, 2, 2)
    End Function

End Class
