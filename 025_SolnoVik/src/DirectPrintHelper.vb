' Turns a list of ticket lines carrying bracketed macros into output for one point-of-sale
' peripheral, described by a single DataTable row plus lookup tables read through VGSQL. Lines are
' added with Linea or ArrayListTexto. TextoStream, TextoPantalla, TextoImpresora,
' TicketBalanzaMettler and BmpImpresoraDALBEBEX each rebuild a text for their own target from that
' list; all but TextoStream drop lines holding an application code, swap macros for device bytes
' or layout tokens and, except TextoPantalla, remap characters through the charset table. Imprimir
' picks the channel from TipoPuerto and TipoPeriferico and sends the matching output. For the OPOS
' printer named "DALBEBEX POSPRINTER" the ticket is drawn as a picture: CrearBMPCodeBar writes
' CodeBar.bmp, BmpImpresoraDALBEBEX reads it and writes TicketTPV.bmp, and Imprimir prints that
' file.
Imports Microsoft.PointOfService
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Data
Imports System.IO
Imports System.Windows.Forms

Public Class DirectPrintHelper

    ''' <summary>
    ''' Private copy of the peripheral table passed to the constructor. Row 0 supplies the port
    ''' type, port settings, device name and the ids used to look up control codes and charset, so
    ''' the table must hold at least one row.
    ''' </summary>
    Private dttTPVPeriferico As DataTable
    Private strCodigosAplicacion As String = ""
    ''' <summary>
    ''' Macros loaded by the constructor. Any line containing one of them, anywhere in the line, is
    ''' left out of the printer, screen, bitmap and scale output.
    ''' </summary>
    Private alCodigosAplicacion As New ArrayList
    ''' <summary>
    ''' Ticket lines in the order they were added. Lines are joined with no separator, so line
    ''' breaks come only from macros such as (#LF) inside the text.
    ''' </summary>
    Private alTexto As New ArrayList

    ''' <summary>
    ''' Cache flags for the built texts. TextoStream and TextoPantalla rebuild only while their flag
    ''' is True. The Linea and ArrayListTexto setters set all three flags again.
    ''' </summary>
    Private blnInvalidateTextoStream As Boolean
    Private blnInvalidateTextoPantalla As Boolean
    Private blnInvalidateTextoImpresora As Boolean

    Private strTextoStream As String = ""
    Private strTextoPantalla As String = ""
    ''' <summary>
    ''' Shared by TextoImpresora and BmpImpresoraDALBEBEX, which both clear and rebuild it on every
    ''' call, so its content is whatever the last of the two produced.
    ''' </summary>
    Private strTextoImpresora As String = ""
    Private bEtiquetas As Boolean = False
    Private strSecuenciaApertura As String = ""

    ''' <summary>
    ''' Needs at least one row in dttTPVPerifericos, since row 0 is read at once. Loads the
    ''' application codes for that row's IdCodigoDeControl and marks every cached text as stale.
    ''' </summary>
    Public Sub New(ByVal dttTPVPerifericos As DataTable)
        dttTPVPeriferico = dttTPVPerifericos.Copy
        alTexto = New ArrayList
        Dim dtt As DataTable
        Dim str As String
        str = "SELECT Macro FROM TPVPerifericosCodigosDeControl " & _
        "WHERE IdCodigoDeControl={0} AND ControlAplicacion=1"
        ' CLng throws if IdCodigoDeControl is DBNull or not numeric, so the object cannot be built
        ' without a valid control-code id.
        str = String.Format(str, CLng(dttTPVPerifericos.Rows(0).Item("IdCodigoDeControl")))
        dtt = VGSQL.ExecuteSQL2DT(str, False, True)
        alCodigosAplicacion = New ArrayList
        Dim i As Integer
        ' Only the Macro column is kept. An empty result leaves the list empty, and then no line
        ' is ever filtered out.
        For i = 0 To dtt.Rows.Count - 1
            alCodigosAplicacion.Add(dtt.Rows(i).Item("Macro"))
        Next
        blnInvalidateTextoStream = True
        blnInvalidateTextoPantalla = True
        blnInvalidateTextoImpresora = True
    End Sub

    Public Property SecuenciaAperturaCajon() As String
        Get
            Return strSecuenciaApertura
        End Get
        Set(ByVal value As String)
            strSecuenciaApertura = value
        End Set
    End Property

    ''' <summary>
    ''' Reading returns the last line added. Writing appends a new line and does not replace the
    ''' last one.
    ''' </summary>
    Public Property Linea() As String
        Get
            ' Throws when no line has been added yet, because Count - 1 is then -1.
            Return alTexto.Item(alTexto.Count - 1)
        End Get
        Set(ByVal value As String)
            alTexto.Add(value)
            blnInvalidateTextoStream = True
            blnInvalidateTextoPantalla = True
            blnInvalidateTextoImpresora = True
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the live list, not a copy. Adding lines through it does not set the
    ''' cache flags, so TextoStream and TextoPantalla keep returning what they built before until a
    ''' setter runs.
    ''' </summary>
    Public Property ArrayListTexto() As ArrayList
        Get
            Return alTexto
        End Get
        Set(ByVal value As ArrayList)
            ' Assigning a list replaces the whole ticket text, and later Linea writes append to
            ' the new list.
            alTexto = value
            blnInvalidateTextoStream = True
            blnInvalidateTextoPantalla = True
            blnInvalidateTextoImpresora = True
        End Set
    End Property

    ''' <summary>
    ''' Read only by Imprimir for the DALBEBEX printer, where it picks which DirectIO sequence is
    ''' sent before the bitmap is printed.
    ''' </summary>
    Public Property Etiquetas() As Boolean
        Get
            Return bEtiquetas
        End Get
        Set(ByVal value As Boolean)
            bEtiquetas = value
        End Set
    End Property

    ''' <summary>
    ''' Turns a string of hexadecimal pairs into one character per pair, so "41" gives Chr(65), "A".
    ''' </summary>
    Private Function Hex2Chr(ByVal ValorHex As String) As String
        Dim i As Integer
        Dim Ex As Exception
        Hex2Chr = ""
        Try
            ' Each step reads two characters. With an odd length the last step reads a single hex
            ' digit, which Convert.ToInt32 still accepts.
            For i = 1 To ValorHex.Length Step 2
                Hex2Chr = Hex2Chr & Chr(Convert.ToInt32(Mid(ValorHex, i, 2), 16))
            Next i
        Catch Ex
            Hex2Chr = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns every line joined exactly as stored, with application codes and macros left in. The
    ''' joined string is cached until a setter marks it stale. Null lines add nothing.
    ''' </summary>
    Public Function TextoStream() As String
        If blnInvalidateTextoStream Then
            strTextoStream = ""
            For Each Linea As String In alTexto
                strTextoStream &= Linea
            Next
            blnInvalidateTextoStream = False
        End If
        Return strTextoStream
    End Function

    '-----------------------------------------------------------------------------
    ' FUNCION EAN2Bin (ByVal strEANCode AS String) AS String
    '   Donde:
    '       strEANCode = String con el codigo a convertir. Puede ser de 13 caracteres o de 8
    '
    '   Devuelve:
    '       La cadena binaria con las barras del codigo EAN
    '-----------------------------------------------------------------------------
    Private Function EAN2Bin(ByVal strEANCode As String) As String
        ' Builds the bar pattern as a string of "1" (black module) and "0" (white module). A
        ' 13-digit code gives 6 + 42 + 5 + 42 + 6 = 101 modules. An 8-digit code gives 6 + 28 + 5
        ' + 28 + 6 = 73. Any non-digit makes CInt throw.
        Dim i As Integer
        Dim strTempBinCode As String
        Dim strXOR As String = ""
        Dim strBinCode As String
        strEANCode = Trim(strEANCode)
        strTempBinCode = strEANCode
        '   Obtener el caracter XOR segun sea la longitud del caracter pasado como parametro
        If strTempBinCode.Length = 13 Then
            ' For 13 digits the first digit is not drawn as bars. It only picks the six-character
            ' parity pattern that chooses, digit by digit, which table encodes each of the six
            ' left-hand digits.
            strTempBinCode = Mid(strTempBinCode, 2)
            Select Case CInt(Left(strEANCode, 1))
                Case 0
                    strXOR = "000000"
                Case 1
                    strXOR = "001011"
                Case 2
                    strXOR = "001101"
                Case 3
                    strXOR = "001110"
                Case 4
                    strXOR = "010011"
                Case 5
                    strXOR = "011001"
                Case 6
                    strXOR = "011100"
                Case 7
                    strXOR = "010101"
                Case 8
                    strXOR = "010110"
                Case 9
                    strXOR = "011010"
            End Select
        Else
            ' For 8 digits no leading digit is dropped and the four left digits all read parity
            ' "0", so they all use the first pattern of each IIf pair.
            strXOR = "0000"
        End If
        '   Car‡cter de guarda.
        strBinCode = "000101"
        '   Establece el patr˘n de los seis caracteres de la izquierda
        '   Sistema de codificaci˘n C para caracteres cuyo XOR sea 0
        '   Sistema de codificaci˘n B para caracteres cuyo XOR sea 1
        For i = 1 To Len(strTempBinCode) \ 2
            ' Covers the first half of the remaining digits: 6 of 12 for EAN-13, 4 of 8 for EAN-8.
            ' Each digit adds seven modules.
            Select Case CInt(Mid(strTempBinCode, i, 1))
                Case 0
                    ' Mid(strXOR, i, 1) is the parity for the i-th left digit. "0" picks the first
                    ' seven-module pattern and anything else picks the second.
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0001101", "0100111")
                Case 1
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0011001", "0110011")
                Case 2
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0010011", "0011011")
                Case 3
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0111101", "0100001")
                Case 4
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0100011", "0011101")
                Case 5
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0110001", "0111001")
                Case 6
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0101111", "0000101")
                Case 7
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0111011", "0010001")
                Case 8
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0110111", "0001001")
                Case 9
                    strBinCode = strBinCode & IIf(Mid(strXOR, i, 1) = "0", "0001011", "0010111")
            End Select
        Next i
        ' Centre guard between the two halves, placed after the left digits and before the right
        ' digits.
        strBinCode = strBinCode & "01010"
        '   Establece el patr˘n de los seis caracteres de la derecha
        '   Sistema de codificaci˘n A
        For i = Len(strTempBinCode) \ 2 + 1 To Len(strTempBinCode)
            ' Right-hand digits always use one fixed table, with no parity, starting at the digit
            ' just after the midpoint.
            Select Case CInt(Mid(strTempBinCode, i, 1))
                Case 0
                    strBinCode = strBinCode & "1110010"
                Case 1
                    strBinCode = strBinCode & "1100110"
                Case 2
                    strBinCode = strBinCode & "1101100"
                Case 3
                    strBinCode = strBinCode & "1000010"
                Case 4
                    strBinCode = strBinCode & "1011100"
                Case 5
                    strBinCode = strBinCode & "1001110"
                Case 6
                    strBinCode = strBinCode & "1010000"
                Case 7
                    strBinCode = strBinCode & "1000100"
                Case 8
                    strBinCode = strBinCode & "1001000"
                Case 9
                    strBinCode = strBinCode & "1110100"
            End Select
        Next i
        '   Guarda el car‡cter de fin de c¢digo a la derecha
        strBinCode = strBinCode & "101000"
        ' The string length is the number of equal-width modules CrearBMPCodeBar splits the
        ' 170-pixel label into.
        Return strBinCode
    End Function

    ' ****************************************************************************
    ' * DIGITO DE CONTROL DE 8 CIFRAS                                            *
    ' ****************************************************************************
    Private Function ObtenerDigitoControl(ByVal strCodeBar As String) As String
        ' Returns the single check digit for the given digits. CrearBMPCodeBar appends it, so 12
        ' input digits produce an EAN-13 code and 7 produce an EAN-8 code.
        Dim DC, SUM, Val, I As Integer
        SUM = 0
        Val = 0
        For I = 0 To strCodeBar.Length - 1
            Val = Convert.ToInt32(strCodeBar.Substring(I, 1))
            If ((strCodeBar.Length - I) Mod 2) = 0 Then
                SUM = SUM + (Val * 1)
            Else
                SUM = SUM + (Val * 3)
            End If
        Next
        ' Weights are 3, 1, 3, 1… from the right. For example, "123456789012" gives a sum of 92,
        ' and (10 - 2) Mod 10 = 8. The outer Mod turns a sum ending in 0 into the digit 0 rather
        ' than 10. A non-digit makes Convert.ToInt32 throw.
        DC = (10 - (SUM Mod 10)) Mod 10
        Return DC.ToString
    End Function

    ''' <summary>
    ''' Draws a barcode with its digits into a 170 x 65 pixel 24-bit bitmap and saves it as
    ''' CodeBar.bmp in the startup folder. The caller passes the digits without their check digit.
    ''' Exceptions from invalid digits are not caught here.
    ''' </summary>
    Public Sub CrearBMPCodeBar(ByVal strCodeBar As String)
        Dim strBinCode As String ' CODIGO BINARIO
        Dim ColorNegro As Color
        Dim ColorBlanco As Color
        Dim Color2Bin As Single
        Dim BitmapTest As Bitmap
        Dim BrushNegro As SolidBrush
        Dim BrushBlanco As SolidBrush
        Dim FontText As Font ' LETRA
        Dim FontBar As Font ' CODIGO DE BARRAS
        Dim Gra As Graphics
        ' ****************************************************************************
        ' *  SPosX Y SPosY SON LAS COORDENADAS XY DESDE LAS QUE SE PINTAN LAS BARRAS
        ' *  FinPosX Y FinPosY SON EL TAMAÑO TOTAL DE LA ETIQUETA
        ' *  PosX ES LA POSICION X DE LA BARRA QUE SE ESTA PINTANDO
        ' *  AltoBarra ES LA ALTURA DE LAS BARRAS, DEJANDO SITIO PARA EL TEXTO
        ' *
        ' *  WidthBarra = (FinPosX - SPosX) / Len(strBinCode) ES PARA CALCULAR
        ' *  CUANTOS PUNTOS OCUPARA CADA BARRA DEPENDIENDO DEL TAMAÑO TOTAL DEL CODIGO
        ' *  DE BARRAS Y DEL TAMAÑO DE FINPOSX CON RESPECTO A SPOSX
        ' *
        ' ****************************************************************************
        Dim PosX As Single
        Dim AltoBarra As Single
        Dim WidthBarra As Single
        Dim SPosX As Single = 0
        Dim FinPosX As Single
        Dim SPosY As Single = 0
        Dim FinPosY As Single
        ' ****************************************************************************
        ' * TAMAÑO DEL BITMAP
        ' ****************************************************************************
        FontText = New Font("Courier New", 10)
        FontBar = New Font("Lucida Console", 14)
        ' The check digit is added before encoding and is also part of the text drawn under the
        ' bars, so the printed number has one more digit than the one passed in.
        strCodeBar = strCodeBar & ObtenerDigitoControl(strCodeBar)
        strBinCode = EAN2Bin(strCodeBar)
        FinPosX = 170 ' TAMAÑO TOTAL DE LA ETIQUETA
        FinPosY = 65 ' TAMAÑO TOTAL DE LA ETIQUETA
        PosX = SPosX ' POSICION X DE LA PRIMERA BARRA EN EL BITMAP
        ' Bars stop one and a half heights of the 10 pt text font above the bottom edge, which
        ' leaves room for the digits. FontText is used only for this measurement; the digits
        ' themselves are drawn in FontBar.
        AltoBarra = FinPosY - (1.5 * FontText.Height)
        ' ****************************************************************************
        ' * COLORES DEL BITMAP
        ' ****************************************************************************
        ColorNegro = Color.Black
        ColorBlanco = Color.White
        ' The Single sizes are converted implicitly to the Integer width and height the Bitmap
        ' constructor takes.
        BitmapTest = New Bitmap(FinPosX, FinPosY, Imaging.PixelFormat.Format24bppRgb)
        Gra = Graphics.FromImage(BitmapTest)
        BrushNegro = New SolidBrush(ColorNegro)
        BrushBlanco = New SolidBrush(ColorBlanco)
        ' ****************************************************************************
        ' * PINTA EL FONDO BLANCO DEL BITMAP
        ' ****************************************************************************
        Gra.FillRectangle(BrushBlanco, 0, 0, FinPosX, FinPosY)
        ' ****************************************************************************
        ' * LOS PUNTOS QUE OCUPA EL BIT DEL VALOR BINARIO, EL TOTAL DE lA ETIQUETA
        ' * MENOS LAS POSICIONES X INICIALES ENTRE EL NUMERO DE DIGITOS
        ' * DE LA CADENA BINARIA
        ' ****************************************************************************
        WidthBarra = (FinPosX - SPosX) / strBinCode.Length
        ' For EAN-13, 170 / 101 gives about 1.683 pixels per module, and for EAN-8, 170 / 73 gives
        ' about 2.329. Modules therefore land on fractional pixel positions.
        For Color2Bin = 1 To Len(strBinCode)
            If Mid(strBinCode, Color2Bin, 1) = "1" Then
                ' ****************************************************************************
                ' * SI EN EL BIT DEL VALOR BINARIO HAY UN UNO, LO PINTA DE NEGRO
                ' ****************************************************************************
                Gra.FillRectangle(BrushNegro, PosX, SPosY, WidthBarra, AltoBarra)
            End If
            ' Each bar's X is taken from its index instead of being summed step by step, so
            ' rounding never builds up. Module 10 starts at 10 × 1.683 = 16.83 in a 101-module
            ' code.
            PosX = SPosX + Color2Bin * WidthBarra
        Next
        ' The digit text starts at X = 0, just under the bars at height AltoBarra.
        Gra.DrawString(strCodeBar, FontBar, BrushNegro, 0, AltoBarra)
        ' The image is always written to this fixed path, overwriting the previous one.
        ' BmpImpresoraDALBEBEX reads it back from there.
        BitmapTest.Save(Application.StartupPath & "\CodeBar.bmp", Imaging.ImageFormat.Bmp)
        Gra.Dispose()
        BrushNegro.Dispose()
        BrushBlanco.Dispose()
        FontText.Dispose()
        FontBar.Dispose()
        BitmapTest.Dispose()
    End Sub

    ''' <summary>
    ''' Renders the ticket into TicketTPV.bmp in the startup folder and returns True. It returns
    ''' False only when an error escapes the per-line handlers. Lines are first turned into a single
    ''' text with four-character style tokens (#DBD, #BLD, #COM and so on) and control bytes are
    ''' stripped. The text is then drawn character by character with Lucida Console fonts, with an
    ''' optional logo on top, an optional barcode image and boxed surcharge text.
    ''' </summary>
    Public Function BmpImpresoraDALBEBEX() As Boolean
        Dim bCodigoDeAplicacion As Boolean = False
        Dim i As Integer
        Dim bImprimirLogo As Boolean = False
        Dim bTextoCodeBar As Boolean = False
        Dim strCodeBar As String = ""
        Dim dttResultado As DataTable
        Dim strSQL As String
        ' Counts every entry of alTexto, including skipped and empty ones. It sizes the image at
        ' one normal-font height per entry, so the height assumes each entry becomes about one
        ' output line.
        Dim lngLineasImpresora As Integer = 0

        ' Lets pending window messages run before the slow rendering begins.
        Application.DoEvents()

        Try
            strTextoImpresora = ""
            For Each Linea As String In alTexto
                lngLineasImpresora += 1
                bCodigoDeAplicacion = False
                ' Unlike TicketBalanzaMettler, the loop keeps checking the remaining codes after a
                ' match. The result is the same either way.
                For Each Codigo As String In alCodigosAplicacion
                    If Linea.IndexOf(Codigo) > -1 Then
                        bCodigoDeAplicacion = True
                    End If
                Next
                Try
                    ' Empty lines and application-code lines are left out of the text but were
                    ' already counted for the image height.
                    If Not bCodigoDeAplicacion AndAlso Linea.Length > 0 Then
                        ' Macro pairs are replaced before single macros. Otherwise
                        ' "(#DOBLE)(#BOLD)" would become "#DLB#BLD" instead of the combined
                        ' "#DBD". Every token produced is exactly four characters long, and the
                        ' drawing loop depends on that when it reads Substring(i, 4).
                        Linea = Replace(Linea, "(#REC)", "#REC")
                        Linea = Replace(Linea, "(#REF)", "#REF")
                        Linea = Replace(Linea, "(#DOBLE)(#BOLD)", "#DBD")
                        Linea = Replace(Linea, "(#BOLD)(#DOBLE)", "#DBD")
                        Linea = Replace(Linea, "(#DOBLE_F)(#BOLD_F)", "#DBF")
                        Linea = Replace(Linea, "(#BOLD_F)(#DOBLE_F)", "#DBF")
                        Linea = Replace(Linea, "(#COMPRES)(#BOLD)", "#PBD")
                        Linea = Replace(Linea, "(#BOLD)(#COMPRES)", "#PBD")
                        Linea = Replace(Linea, "(#COMPRES_F)(#BOLD_F)", "#PBF")
                        Linea = Replace(Linea, "(#BOLD_F)(#COMPRES_F)", "#PBF")
                        Linea = Replace(Linea, "(#DOBLE)", "#DLB")
                        Linea = Replace(Linea, "(#DOBLE_F)", "#FDL")
                        Linea = Replace(Linea, "(#BOLD)", "#BLD")
                        Linea = Replace(Linea, "(#BOLD_F)", "#BLF")
                        Linea = Replace(Linea, "(#COMPRES)", "#COM")
                        Linea = Replace(Linea, "(#COMPRES_F)", "#COF")
                        ' *** GESTION DEL LOGO
                        If Linea.StartsWith("(#LOGO") Then bImprimirLogo = True
                        ' *** GESTION DEL CODE BAR
                        If Linea.Contains("(#CB") Then
                            bTextoCodeBar = True

                            ' Size and position macros for the barcode are dropped. Only the
                            ' digits between "(#CB)" and "(#NULO)" are used, and any line
                            ' containing "(#CB" counts as a barcode line.
                            Linea = Replace(Linea, "(#CBW)", "")
                            Linea = Replace(Linea, "(#CBH)", "")
                            Linea = Replace(Linea, "(#CBPOS)", "")
                            ' InStr is 1-based and Substring 0-based. For "(#CB)1234567(#NULO)",
                            ' the start is 1 + 4 = 5 (the "1"), and the length is 13 - 5 - 1 = 7,
                            ' giving "1234567". Without "(#NULO)" the length goes negative,
                            ' Substring throws, and the line is reported and left out.
                            strCodeBar = Linea.Substring(InStr(Linea, "(#CB)") + 4, InStr(Linea, "(#NULO)") - (InStr(Linea, "(#CB)") + 4) - 1)
                            Linea = Replace(Linea, "(#NULO)", "")

                            strCodeBar = Replace(strCodeBar, "(#CB)", "")
                            ' Overwrites CodeBar.bmp, so when several lines hold barcodes only the
                            ' last one's image and digits (strCodeBar) remain for drawing.
                            CrearBMPCodeBar(Trim(strCodeBar))
                            ' The digits stay in the line after the "#CBB" marker. The drawing
                            ' loop later skips exactly strCodeBar.Length characters there and
                            ' draws the image in their place.
                            Linea = Replace(Linea, "(#CB)", "#CBB")
                        End If
                        strTextoImpresora = strTextoImpresora & Linea
                    End If
                Catch Ex As Exception
                    ' A failing line is reported and dropped, and the remaining lines are still
                    ' processed.
                    MsgBox("Error interpretando texto en BmpImpresoraDALBEBEX linea-> " & Linea & " error: " & Ex.Message)
                End Try
            Next

            strSQL = "SELECT * FROM TPVPerifericosCodigosDeControl " & _
            "WHERE IdCodigoDeControl={0} AND ControlAplicacion=0"
            strSQL = String.Format(strSQL, CLng(dttTPVPeriferico.Rows(0).Item("IdCodigoDeControl")))
            dttResultado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            ' Every non-application control macro is removed so no printer bytes reach the
            ' drawing. The exception is "(#LF)", which becomes CrLf and is the only thing that
            ' starts a new drawn line. Matching here ignores case.
            For i = 0 To dttResultado.Rows.Count - 1
                If dttResultado.Rows(i).Item("Macro").ToString = "(#LF)" Then
                    strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("Macro"), vbCrLf, 1, -1, CompareMethod.Text)
                Else
                    strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("Macro"), "", 1, -1, CompareMethod.Text)
                End If
            Next
            strSQL = "SELECT * FROM TPVPerifericosCharset " & _
            "WHERE IdCharSet={0} "
            strSQL = String.Format(strSQL, CLng(dttTPVPeriferico.Rows(0).Item("IdCharset")))
            dttResultado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            ' Charset mapping is case-sensitive. A null SecuenciaSalida deletes the input
            ' sequence. Hex2Chr gives single characters per hex pair.
            For i = 0 To dttResultado.Rows.Count - 1
                If Not dttResultado.Rows(i).Item("SecuenciaSalida") Is DBNull.Value Then
                    strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("SecuenciaEntrada"), Hex2Chr(dttResultado.Rows(i).Item("SecuenciaSalida")), 1, -1, CompareMethod.Binary)
                Else
                    strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("SecuenciaEntrada"), "", 1, -1, CompareMethod.Binary)
                End If
            Next

            ' Normal, double and compressed styles use 16, 20 and 14 points. The drawing loop also
            ' uses these sizes as pixel steps per character, because Lucida Console is monospaced.
            Dim fuenteNormal As New Font("Lucida Console", 16)
            Dim fuenteNormalNegrita As New Font("Lucida Console", 16, _
                FontStyle.Bold)
            Dim fuenteDoble As New Font("Lucida Console", 20)
            Dim fuenteDobleNegrita As New Font("Lucida Console", 20, _
                FontStyle.Bold)
            Dim fuenteComp As New Font("Lucida Console", 14)
            Dim fuenteCompNegrita As New Font("Lucida Console", 14, _
                FontStyle.Bold)
            Dim colorBlanco, colorNegro As Color
            colorNegro = Color.Black
            colorBlanco = Color.White

            ' Base height is one normal-font line per alTexto entry. The barcode and logo heights
            ' are added below when they are going to be drawn.
            Dim lngAlturaImagen As Integer = fuenteNormal.Height * lngLineasImpresora
            ' *** ANCHO DE LA IMAGEN DEL TICKET
            Dim inWidthImagen As Integer = 432
            ' Saved as TicketTPV.bmp, the exact path Imprimir passes to PrintBitmap.
            Dim nombreImagen As String = "TicketTPV"
            Dim objLogo As Image = Nothing
            Dim objCodeBar As Image = Nothing
            ' The barcode file is loaded only when this call found a barcode line. An older
            ' CodeBar.bmp left in the folder is ignored otherwise.
            If File.Exists(Application.StartupPath & "\CodeBar.bmp") Then
                If bTextoCodeBar Then
                    objCodeBar = Image.FromFile(Application.StartupPath & "\CodeBar.bmp")
                    lngAlturaImagen += (objCodeBar.Height + 5)
                End If
            End If
            If File.Exists(Application.StartupPath & "\LogoTicket.bmp") Then
                If bImprimirLogo Then
                    objLogo = Image.FromFile(Application.StartupPath & "\LogoTicket.bmp")
                    ' The full logo height in pixels is added. A 150 px logo adds 150.
                    lngAlturaImagen += objLogo.Height
                End If
            End If
            ' 432 pixels wide, with the text starting 5 pixels in from the left and top.
            Dim objImagen As New Bitmap(inWidthImagen, lngAlturaImagen, Imaging.PixelFormat.Format24bppRgb)
            Dim objGrp As Graphics = Graphics.FromImage(objImagen)
            Dim posicion As New PointF(5, 5)
            Dim brushNegro As SolidBrush
            Dim brushBlanco As SolidBrush
            brushNegro = New SolidBrush(colorNegro)
            brushBlanco = New SolidBrush(colorBlanco)

            objGrp.FillRectangle(brushBlanco, 0, 0, inWidthImagen, lngAlturaImagen)
            If Not objLogo Is Nothing Then

                Dim posX As Integer
                ' Centres the logo by converting its width to points and back. With DpiY 96 and a
                ' 300-pixel logo: 211 - 112.5 = 98.5, times 96 / 72 = 131.33, stored as 131. A
                ' zero or negative result puts the logo at X = 5.
                posX = CSng(((inWidthImagen - 10) / 2) - ((objLogo.Width * 72 / objGrp.DpiY) / 2)) * objGrp.DpiY / 72
                objGrp.DrawImage(objLogo, IIf(posX > 0, posX, 5), 5)
                ' Text starts below the logo's full height in pixels.
                posicion.Y = posicion.Y + objLogo.Height
            End If

            Dim strLinea As String = ""
            ' ReadLine splits the text at the CrLf produced from "(#LF)". Each piece becomes one
            ' drawn line.
            Dim objStringLector As System.IO.StringReader = New System.IO.StringReader(strTextoImpresora)
            Dim posInicioX As Single = posicion.X
            Try

                While (objStringLector.Peek() > -1)
                    strLinea = objStringLector.ReadLine()

                    Dim bImagen As Boolean = False
                    Try
                        Dim bLogoImpreso As Boolean = False

                        Dim fuenteAImprimir As Font
                        Dim bCodeBar As Boolean = False
                        Dim bRecargo As Boolean = False

                        ' Style resets to the normal font at the start of every drawn line. A bold
                        ' or double token therefore affects only the rest of its own line.
                        fuenteAImprimir = fuenteNormal
                        Dim dblAnchuraTextoSubrayado As Double = 0
                        Dim posicionRectangulo As PointF = New PointF(5, 5)
                        Dim intPosicionTextoSubrayado As Integer = 0
                        ' A line holding both "#REC" and "#REF" gets a box drawn around the text
                        ' between them. With only one of the two, the marker stays and is handled
                        ' like any other "#" token.
                        If InStr(strLinea, "#REC", CompareMethod.Binary) > 0 Then
                            If InStr(strLinea, "#REF", CompareMethod.Binary) > 0 Then
                                Dim strTextoRecargo As String

                                strTextoRecargo = Replace(strLinea, "#DBD", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#PBD", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#DLB", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#BLD", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#COM", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#DBF", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#PBF", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#FDL", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#BLF", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#COF", "")
                                strTextoRecargo = Replace(strTextoRecargo, "#CBB", "")

                                ' Style tokens are removed first, so the width counts visible
                                ' characters only. For "#RECabc#REF", InStr("#REF") = 8 and
                                ' InStr("#REC") + 4 = 5, giving a width of 3 characters.
                                dblAnchuraTextoSubrayado = InStr(strTextoRecargo, "#REF", CompareMethod.Binary) - (InStr(strTextoRecargo, "#REC", CompareMethod.Binary) + 4)
                                ' 1-based position of "#REC" in the line before the markers are
                                ' removed. It is compared with the 0-based index i to decide at
                                ' which character the box is drawn.
                                intPosicionTextoSubrayado = InStr(strLinea, "#REC", CompareMethod.Binary)
                                strLinea = Replace(strLinea, "#REF", "")
                                strLinea = Replace(strLinea, "#REC", "")

                                bRecargo = True
                            End If
                        End If
                        If strLinea.Length > 0 Then
                            For i = 0 To strLinea.Length - 1
                                ' Handles runs of tokens one after another. Any "#" consumes
                                ' itself and the next three characters, even when they form no
                                ' known token, so a literal "#" in ticket text hides three
                                ' following characters.
                                While i < strLinea.Length AndAlso strLinea.Substring(i, 1) = "#"

                                    ' A "#" within the last three characters of the line makes
                                    ' Substring throw. The Catch below reports it, the rest of the
                                    ' line is lost and the Y position is not advanced.
                                    Select Case strLinea.Substring(i, 4)
                                        Case "#DBD"
                                            fuenteAImprimir = fuenteDobleNegrita
                                        Case "#PBD"
                                            fuenteAImprimir = fuenteCompNegrita
                                        Case "#DLB"
                                            fuenteAImprimir = fuenteDoble
                                        Case "#BLD"
                                            fuenteAImprimir = fuenteNormalNegrita
                                        Case "#COM"
                                            fuenteAImprimir = fuenteComp
                                        Case "#DBF", "#PBF", "#FDL", "#BLF", "#COF"
                                            fuenteAImprimir = fuenteNormal
                                        Case "#CBB"
                                            If Not objCodeBar Is Nothing Then
                                                bCodeBar = True

                                                ' Combined with the +4 below, i lands on the last
                                                ' barcode digit: marker at k gives i = k + L + 3.
                                                ' The For step then moves past the digits. Without a
                                                ' loaded image the digits are drawn as normal text.
                                                i = i + (strCodeBar.Length) - 1

                                            End If

                                    End Select

                                    i = i + 4
                                End While
                                ' Draws one character unless a barcode marker was just met, in
                                ' which case the image is drawn instead of the character.
                                If i < strLinea.Length AndAlso Not bCodeBar Then
                                    If bRecargo Then
                                        ' The box is drawn once, at the first drawn character
                                        ' whose index reaches that position. Before then its X
                                        ' advances one character step at a time, starting from 5
                                        ' on every line.
                                        If intPosicionTextoSubrayado <= i Then
                                            Dim dblAnchura As Double

                                            ' Width is the character count times the normal size,
                                            ' 3 × 16 = 48 pixels. For the smaller compressed font
                                            ' it is count × 14 - 14, so 3 characters give 28.
                                            If fuenteAImprimir.Size < fuenteNormal.Size Then
                                                dblAnchura = dblAnchuraTextoSubrayado * fuenteAImprimir.Size - fuenteAImprimir.Size
                                            Else
                                                dblAnchura = dblAnchuraTextoSubrayado * fuenteNormal.Size
                                            End If
                                            ' The box begins one font size left of its tracked X
                                            ' and 2 pixels above the text, and is as tall as the
                                            ' current font. It is drawn with a 5-pixel pen.
                                            Dim rectRecargo As New Rectangle(posicionRectangulo.X - fuenteAImprimir.Size, posicion.Y - 2, dblAnchura, fuenteAImprimir.Height)
                                            Dim p As New Pen(System.Drawing.Color.Black, 5.0F)
                                            objGrp.DrawRectangle(p, rectRecargo)
                                            bRecargo = False
                                        Else
                                            posicionRectangulo.X = posicionRectangulo.X + fuenteAImprimir.Size - 3
                                        End If
                                    End If
                                    objGrp.DrawString(strLinea.Substring(i, 1), fuenteAImprimir, brushNegro, posicion)
                                    ' Step per character is the font size minus 3: 13 pixels for
                                    ' normal, 17 for double, 11 for compressed. Ten normal
                                    ' characters take 130 pixels.
                                    posicion.X = posicion.X + (fuenteAImprimir.Size - 3)

                                ElseIf bCodeBar Then
                                    ' The barcode replaces its digits at the current text
                                    ' position. Text after it continues from the image's right
                                    ' edge.
                                    objGrp.DrawImage(objCodeBar, posicion)
                                    posicion.X = posicion.X + (objCodeBar.Width)
                                    bCodeBar = False
                                    bLogoImpreso = True
                                End If
                            Next

                            ' The line height comes from the font active at the end of the line,
                            ' or from the barcode image when it was drawn on the line. Each new
                            ' line starts again in the normal font.
                            If bLogoImpreso Then
                                posicion.Y = posicion.Y + Math.Max(objCodeBar.Height + 5, fuenteAImprimir.Height)
                            Else
                                posicion.Y = posicion.Y + (fuenteAImprimir.Height)
                            End If
                            posicion.X = posInicioX
                        Else
                            ' An empty line still moves down one normal-font height, so blank
                            ' lines in the ticket stay visible.
                            objGrp.DrawString(strLinea, fuenteNormal, brushNegro, posicion)
                            posicion.Y = posicion.Y + (fuenteNormal.Height)
                        End If
                    Catch ex As Exception
                        ' Only the current line is lost. Drawing continues with the next line at
                        ' the same Y position.
                        MsgBox("BmpImpresoraDALBEBEX: " & ex.Message)
                    End Try
                End While
            Finally
            End Try
            objStringLector.Close()

            ' Written before the function returns True, so Imprimir can print the file straight
            ' after.
            objImagen.Save(Application.StartupPath & "\" & nombreImagen & ".bmp", Imaging.ImageFormat.Bmp)
            ' Disposing the barcode image frees CodeBar.bmp, which Image.FromFile keeps open, so
            ' the next CrearBMPCodeBar can overwrite it.
            If Not objCodeBar Is Nothing Then objCodeBar.Dispose()
            BmpImpresoraDALBEBEX = True
        Catch Ex As Exception
            MsgBox(Ex.Message)
            BmpImpresoraDALBEBEX = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the byte text for serial, parallel, Windows, OPOS and display output and rebuilds it
    ''' on every call without using the cache flag. NumCopia decides only what happens to the
    ''' "(#COPIA)" macro. Any failure shows a message and returns an empty string.
    ''' </summary>
    Public Function TextoImpresora(Optional ByVal NumCopia As Integer = 1) As String
        Dim bCodigoDeAplicacion As Boolean = False
        Dim dttResultado As DataTable
        Dim strSQL As String
        Dim i As Integer
        Try
            strTextoImpresora = ""
            ' Empty lines are kept here, unlike the bitmap and scale builders, though they add
            ' nothing to the text.
            For Each Linea As String In alTexto
                bCodigoDeAplicacion = False
                For Each Codigo As String In alCodigosAplicacion
                    If Linea.IndexOf(Codigo) > -1 Then
                        bCodigoDeAplicacion = True
                    End If
                Next
                Try


                    If Not bCodigoDeAplicacion Then
                        strTextoImpresora = strTextoImpresora & Linea
                    End If
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Next

            strSQL = "SELECT * FROM TPVPerifericosCodigosDeControl " & _
            "WHERE IdCodigoDeControl={0} AND ControlAplicacion=0"
            strSQL = String.Format(strSQL, CLng(dttTPVPeriferico.Rows(0).Item("IdCodigoDeControl")))
            dttResultado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            ' Each control macro becomes the bytes from its hex value. Macros with no value are
            ' deleted case-sensitively, while valued ones are replaced ignoring case.
            For i = 0 To dttResultado.Rows.Count - 1
                If Not dttResultado.Rows(i).Item("ValorHexPeriferico") Is DBNull.Value Then
                    ' The "(#COPIA)" value is inserted as stored, without Hex2Chr conversion. It
                    ' is used only for NumCopia above 1 or below 0; the default 1, and 0, delete
                    ' the macro.
                    If (dttResultado.Rows(i).Item("Macro") = "(#COPIA)") Then
                        If NumCopia > 1 Or NumCopia < 0 Then
                            strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("Macro"), dttResultado.Rows(i).Item("ValorHexPeriferico"), 1, -1, CompareMethod.Text)
                        Else
                            ' Si es 1 o 0 eliminamos el macro (#COPIA)
                            strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("Macro"), "", 1, -1, CompareMethod.Binary)
                        End If
                    Else
                        strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("Macro"), Hex2Chr(dttResultado.Rows(i).Item("ValorHexPeriferico")), 1, -1, CompareMethod.Text)
                    End If

                Else
                    strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("Macro"), "", 1, -1, CompareMethod.Binary)
                End If
            Next
            strSQL = "SELECT * FROM TPVPerifericosCharset " & _
            "WHERE IdCharSet={0} "
            strSQL = String.Format(strSQL, CLng(dttTPVPeriferico.Rows(0).Item("IdCharset")))
            dttResultado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            ' Charset mapping runs after the macro bytes are inserted, so any SecuenciaEntrada
            ' also matches inside those bytes.
            For i = 0 To dttResultado.Rows.Count - 1
                If Not dttResultado.Rows(i).Item("SecuenciaSalida") Is DBNull.Value Then
                    strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("SecuenciaEntrada"), Hex2Chr(dttResultado.Rows(i).Item("SecuenciaSalida")), 1, -1, CompareMethod.Binary)
                Else
                    strTextoImpresora = Replace(strTextoImpresora, dttResultado.Rows(i).Item("SecuenciaEntrada"), "", 1, -1, CompareMethod.Binary)
                End If
            Next
            TextoImpresora = strTextoImpresora
        Catch ex As Exception
            MsgBox(ex.Message)
            TextoImpresora = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the customer-display text from the same filtered lines, using ValorStringPantalla
    ''' instead of the printer hex values and no charset mapping. The result is cached until a
    ''' setter marks it stale.
    ''' </summary>
    Public Function TextoPantalla() As String
        Dim bCodigoDeAplicacion As Boolean = False
        Dim strSQL As String
        Dim dttResultado As DataTable
        Dim i As Integer
        Dim strTemp As String
        If blnInvalidateTextoPantalla Then
            strTextoPantalla = ""
            For Each Linea As String In alTexto
                strTemp = Linea
                ' Null entries count as empty strings, so IndexOf never runs on Nothing.
                If strTemp Is Nothing Then
                    strTemp = ""
                End If
                bCodigoDeAplicacion = False
                For Each Codigo As String In alCodigosAplicacion
                    If strTemp.IndexOf(Codigo) > -1 Then
                        bCodigoDeAplicacion = True
                    End If
                Next
                If Not bCodigoDeAplicacion Then
                    strTextoPantalla = strTextoPantalla & strTemp
                End If
            Next
            strSQL = "SELECT * FROM TPVPerifericosCodigosDeControl " & _
            "WHERE IdCodigoDeControl={0} AND ControlAplicacion=0"
            strSQL = String.Format(strSQL, CLng(dttTPVPeriferico.Rows(0).Item("IdCodigoDeControl")))
            dttResultado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            For i = 0 To dttResultado.Rows.Count - 1
                If Not dttResultado.Rows(i).Item("ValorStringPantalla") Is DBNull.Value Then
                    ' Hex2Chr gives "" for a bad hex value, which silently deletes the macro. This
                    ' Replace uses the default case-sensitive comparison.
                    strTextoPantalla = Replace(strTextoPantalla, dttResultado.Rows(i).Item("Macro"), Hex2Chr(dttResultado.Rows(i).Item("ValorStringPantalla")))
                Else
                    strTextoPantalla = Replace(strTextoPantalla, dttResultado.Rows(i).Item("Macro"), "", 1, -1, CompareMethod.Binary)

                End If
            Next
            ' The flag is cleared only after the whole build, so a failed query leaves it set and
            ' the next call tries again.
            blnInvalidateTextoPantalla = False
        End If
        TextoPantalla = strTextoPantalla
    End Function


    ''' <summary>
    ''' Sends the ticket through the channel named by TipoPuerto: S serial, P parallel, W Windows
    ''' printer, O OPOS device, X Mettler Toledo scale, I TCP/IP. Errors are shown in a message box
    ''' and not rethrown.
    ''' </summary>
    Public Function Imprimir() As Boolean
        Dim oDrPrinPar As DirectPrintHelperParallel
        Dim strTexto As String = ""
        Dim objImpresoraSerie As DirectPrintHelperSerial = Nothing
        Dim oDrPrinWin As DirectPrintHelperWindows
        Dim i As Integer
        Dim Imppresoradibal As Boolean
        Dim bLogo As Boolean
        Dim dttTPVPeriferico As DataTable

        Try
            ' The local table hides the field with the same name and points to the same object.
            dttTPVPeriferico = Me.dttTPVPeriferico
            Select Case dttTPVPeriferico.Rows(0).Item("TipoPuerto")
                Case "S"
                    Try
                        ' The variable is set to Nothing just above, so this branch always
                        ' creates, opens, writes and closes a new port.
                        If objImpresoraSerie Is Nothing Then
                            objImpresoraSerie = New DirectPrintHelperSerial(dttTPVPeriferico.Rows(0).Item("NumeroDePuerto"), _
                           dttTPVPeriferico.Rows(0).Item("Velocidad"), _
                           dttTPVPeriferico.Rows(0).Item("BitsDatos"), _
                           dttTPVPeriferico.Rows(0).Item("BitsStop"), _
                           dttTPVPeriferico.Rows(0).Item("Paridad"), _
                           dttTPVPeriferico.Rows(0).Item("FlowControl"))
                            Dim texto As String
                            texto = TextoImpresora()
                            With objImpresoraSerie
                                .Open()
                                .Print(texto)
                                .Close()
                            End With
                        End If

                        ' Each printing branch returns True once the ticket is sent. Other paths end
                        ' with the function's default False, as does the outer Catch, which shows the error.
                        Return True
                    Catch Ex As Exception
                        MsgBox(Ex.Message)
                        Return False
                    End Try

                Case "P"
                    ' If the port does not open, nothing is printed and the branch falls through.
                    oDrPrinPar = New DirectPrintHelperParallel(dttTPVPeriferico.Rows(0).Item("NumeroDePuerto"))
                    With oDrPrinPar
                        If .Open() Then
                            .Print(TextoImpresora())
                            .Close()
                            Return True
                        End If
                    End With
                Case "W"
                    Try
                        ' A failure here shows a message and then ends in the shared default
                        ' result.
                        oDrPrinWin = New DirectPrintHelperWindows(dttTPVPeriferico.Rows(0).Item("NombreWin"))
                        With oDrPrinWin
                            If .Open() Then
                                .Print(TextoImpresora())
                                .Close()
                                Return True
                            End If
                        End With
                    Catch Ex As Exception
                        MsgBox(Ex.Message)
                    End Try
                Case "O"


                    Try
                        Select Case dttTPVPeriferico.Rows(0).Item("TipoPeriferico").ToString.ToUpper
                            Case "I"     'Si es una impresora

                                ' Returns early when no OPOS printer is listed, before any device
                                ' is initialised.
                                If DispositivosOPOS.Printers.Count = 0 Then
                                    Return False
                                End If
                                ' The matching device is then searched among the initialised
                                ' printers by name, ignoring case.
                                DispositivosOPOS.InicializaDispositivoOPOS(dttTPVPeriferico.Rows(0).Item("NombreWin"), "I")
                                For i = 0 To DispositivosOPOS.Printers.Count - 1
                                    ' If no name matches, i ends at Count and Item(i) throws. The
                                    ' Catch below then reports it.
                                    If DispositivosOPOS.Printers.Item(i).NamePrinter.ToUpper = dttTPVPeriferico.Rows(0).Item("NombreWin").ToString.ToUpper Then Exit For
                                Next
                                ' A printer named "DALBEBEX POSPRINTER", in any case, receives the
                                ' ticket as a bitmap. Any other printer receives the printer text.
                                If DispositivosOPOS.Printers.Item(i).NamePrinter.ToUpper = "DALBEBEX POSPRINTER" Then
                                    Imppresoradibal = BmpImpresoraDALBEBEX()
                                Else
                                    strTexto = TextoImpresora()
                                End If

                                ' Claims the device with a 50 ms timeout and enables it before any
                                ' output is sent. The bitmap or text is already built at this
                                ' point.
                                DispositivosOPOS.Printers.Item(i).Printer.Claim(50)
                                DispositivosOPOS.Printers.Item(i).Printer.DeviceEnabled = True
                                Try

                                    If DispositivosOPOS.Printers.Item(i).NamePrinter.ToUpper = "DALBEBEX POSPRINTER" Then
                                        ' Labels and plain receipts each get their own DirectIO
                                        ' sequence before the bitmap is printed.
                                        If Etiquetas Then
                                            DispositivosOPOS.Printers.Item(i).Printer.DirectIO(115, 0, DBNull.Value)
                                            DispositivosOPOS.Printers.Item(i).Printer.DirectIO(155, 1, DBNull.Value)
                                            DispositivosOPOS.Printers.Item(i).Printer.DirectIO(125, 80, DBNull.Value)
                                            DispositivosOPOS.Printers.Item(i).Printer.DirectIO(165, 1, DBNull.Value)


                                        Else
                                            DispositivosOPOS.Printers.Item(i).Printer.DirectIO(115, 1, DBNull.Value)
                                            DispositivosOPOS.Printers.Item(i).Printer.DirectIO(155, 0, DBNull.Value)
                                            DispositivosOPOS.Printers.Item(i).Printer.DirectIO(165, 0, DBNull.Value)
                                        End If
                                        If Imppresoradibal Then
                                            ' Nothing is printed when BmpImpresoraDALBEBEX returned
                                            ' False.
                                            DispositivosOPOS.Printers.Item(i).Printer.PrintBitmap(PrinterStation.Receipt, Application.StartupPath & "\TicketTPV.bmp", 0, 0)
                                            Return True
                                        End If
                                    Else
                                        ' Other OPOS printers get the byte text from
                                        ' TextoImpresora on the receipt station.
                                        DispositivosOPOS.Printers.Item(i).Printer.PrintNormal(PrinterStation.Receipt, strTexto.ToString)
                                        Return True
                                    End If
                                Catch Ex As Exception
                                    MsgBox(Ex.Message)
                                End Try
                            Case "C"     'Si es un cajón abrimos el cajon
                                ' Opening the drawer does not set a True result.
                                DispositivosOPOS.InicializaDispositivoOPOS(dttTPVPeriferico.Rows(0).Item("NombreWin"), "C")
                                DispositivosOPOS.Cajon.Claim(50)
                                DispositivosOPOS.Cajon.DeviceEnabled = True
                                DispositivosOPOS.Cajon.OpenDrawer()
                            Case "V"     'Si es un visor
                                ' The display shows TextoImpresora's output, not TextoPantalla.
                                DispositivosOPOS.InicializaDispositivoOPOS(dttTPVPeriferico.Rows(0).Item("NombreWin"), "V")
                                DispositivosOPOS.Visor.ClearText()
                                DispositivosOPOS.Visor.DisplayText(TextoImpresora())
                            ' Scale devices and type "S" take no action.
                            Case "B"     'Si es una báscula
                            Case "S"

                        End Select
                    Catch Ex As Exception
                        MsgBox(Ex.Message)
                    End Try

                Case "X"
                    ' Only a device named METTLERTOLEDO, in any case, is handled. Other names do
                    ' nothing.
                    If dttTPVPeriferico.Rows(0).Item("NombreWin").ToString.ToUpper = "METTLERTOLEDO" Then
                        Select Case dttTPVPeriferico.Rows(0).Item("TipoPeriferico").ToString.ToUpper
                            Case "I"

                                Dim alImprimir As ArrayList = New ArrayList

                                ' bLogo is passed ByRef and set by TicketBalanzaMettler when any
                                ' line starts with "(#LOGO".
                                alImprimir = TicketBalanzaMettler(bLogo)
                                BalanzaMettlerToledo.Imprimir(alImprimir, bLogo)
                                Return True
                            Case "C"
                                BalanzaMettlerToledo.AbrirCajon()
                        End Select
                    End If
                Case "I"
                    'TCP/IP
                    If dttTPVPeriferico.Rows(0).Item("NombreWin") IsNot DBNull.Value Then
                        ' The raw alTexto list is passed, with no filtering or macro handling done
                        ' here.
                        Select Case dttTPVPeriferico.Rows(0).Item("TipoPeriferico").ToUpper
                            Case "I"
                                DispositivosIP.Imprimir(alTexto, dttTPVPeriferico.Rows(0).Item("NombreWin"))
                                Return True
                            Case "C"
                                DispositivosIP.AbrirCajon(dttTPVPeriferico.Rows(0).Item("NombreWin"))
                        End Select

                    End If
            End Select
        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds one list entry per ticket line for the Mettler Toledo scale printer and reports
    ''' through bLogo whether a logo was requested. Style macros become the same four-character
    ''' tokens as in the bitmap path, "(#LF)" becomes "#LFF", and barcode macros are removed,
    ''' leaving the digits as plain text. Returns Nothing after an error.
    ''' </summary>
    Private Function TicketBalanzaMettler(ByRef bLogo As Boolean) As ArrayList
        Dim alImprimir As New ArrayList
        ' Reset first, so a logo request from an earlier ticket never carries over.
        bLogo = False
        Dim bCodigoDeAplicacion As Boolean = False
        Dim dttResultado As DataTable
        Dim strSQL As String
        Dim i, j As Integer
        Try


            For Each Linea As String In alTexto
                bCodigoDeAplicacion = False
                For Each Codigo As String In alCodigosAplicacion
                    If Linea.IndexOf(Codigo) > -1 Then
                        bCodigoDeAplicacion = True
                        ' The first matching application code is enough to drop the line.
                        Exit For
                    End If
                Next

                Try

                    ' Empty lines and application-code lines produce no entry, so list positions
                    ' do not match alTexto positions.
                    If Not bCodigoDeAplicacion AndAlso Linea.Length > 0 Then
                        Dim strLineaConFormato As String
                        ' Copy, character-table and cut macros are simply removed. Lines break on
                        ' the "#LFF" token, not on CrLf.
                        strLineaConFormato = Replace(Linea, "(#LF)", "#LFF")
                        strLineaConFormato = Replace(strLineaConFormato, "(#COPIA)", "")
                        strLineaConFormato = Replace(strLineaConFormato, "(#CHARTABLE)", "")
                        strLineaConFormato = Replace(strLineaConFormato, "(#FCUT)", "")

                        strLineaConFormato = Replace(strLineaConFormato, "(#DOBLE)(#BOLD)", "#DBD")
                        strLineaConFormato = Replace(strLineaConFormato, "(#BOLD)(#DOBLE)", "#DBD")
                        strLineaConFormato = Replace(strLineaConFormato, "(#DOBLE_F)(#BOLD_F)", "#DBF")
                        strLineaConFormato = Replace(strLineaConFormato, "(#BOLD_F)(#DOBLE_F)", "#DBF")
                        strLineaConFormato = Replace(strLineaConFormato, "(#COMPRES)(#BOLD)", "#PBD")
                        strLineaConFormato = Replace(strLineaConFormato, "(#BOLD)(#COMPRES)", "#PBD")
                        strLineaConFormato = Replace(strLineaConFormato, "(#COMPRES_F)(#BOLD_F)", "#PBF")
                        strLineaConFormato = Replace(strLineaConFormato, "(#BOLD_F)(#COMPRES_F)", "#PBF")
                        strLineaConFormato = Replace(strLineaConFormato, "(#DOBLE)", "#DLB")
                        strLineaConFormato = Replace(strLineaConFormato, "(#DOBLE_F)", "#FDL")
                        strLineaConFormato = Replace(strLineaConFormato, "(#BOLD)", "#BLD")
                        strLineaConFormato = Replace(strLineaConFormato, "(#BOLD_F)", "#BLF")
                        strLineaConFormato = Replace(strLineaConFormato, "(#COMPRES)", "#COM")
                        strLineaConFormato = Replace(strLineaConFormato, "(#COMPRES_F)", "#COF")


                        ' *** GESTION DEL LOGO
                        If Not strLineaConFormato Is Nothing Then
                            ' Only a line that starts with the logo macro counts. The macro is
                            ' removed and the rest of the line is kept.
                            If strLineaConFormato.StartsWith("(#LOGO") Then
                                strLineaConFormato = Replace(strLineaConFormato, "(#LOGO)", "")
                                bLogo = True
                            End If
                        End If
                        ' *** GESTION DEL CODE BAR
                        If Not strLineaConFormato Is Nothing Then

                            ' Every barcode-related macro is deleted, so the digits print as
                            ' ordinary text. This path draws no barcode image.
                            If strLineaConFormato.Contains("(#CB") Then
                                strLineaConFormato = Replace(strLineaConFormato, "(#CBW)", "")
                                strLineaConFormato = Replace(strLineaConFormato, "(#CBH)", "")
                                strLineaConFormato = Replace(strLineaConFormato, "(#CBPOS)", "")
                                strLineaConFormato = Replace(strLineaConFormato, "(#NULO)", "")
                                strLineaConFormato = Replace(strLineaConFormato, "(#CB)", "")
                            End If
                        End If

                        ' Microsoft.VisualBasic Replace returns Nothing for an empty input, so a
                        ' line made only of removed macros ends up Nothing and is left out here.
                        If Not strLineaConFormato Is Nothing Then
                            alImprimir.Add(strLineaConFormato)
                        End If
                    End If
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Next

            strSQL = "SELECT * FROM TPVPerifericosCharset " & _
            "WHERE IdCharSet={0} "
            strSQL = String.Format(strSQL, CLng(dttTPVPeriferico.Rows(0).Item("IdCharset")))
            dttResultado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            ' Charset mapping is applied to each entry separately and is case-sensitive. It writes
            ' back into the same list.
            For j = 0 To alImprimir.Count - 1
                For i = 0 To dttResultado.Rows.Count - 1
                    If Not dttResultado.Rows(i).Item("SecuenciaSalida") Is DBNull.Value Then
                        alImprimir.Item(j) = Replace(alImprimir.Item(j), dttResultado.Rows(i).Item("SecuenciaEntrada"), Hex2Chr(dttResultado.Rows(i).Item("SecuenciaSalida")), 1, -1, CompareMethod.Binary)
                    Else
                        alImprimir.Item(j) = Replace(alImprimir.Item(j), dttResultado.Rows(i).Item("SecuenciaEntrada"), "", 1, -1, CompareMethod.Binary)
                    End If
                Next
            Next
            Return alImprimir
        Catch Ex As Exception
            MsgBox(Ex.Message)
            ' Callers get Nothing instead of a list when an error occurs. Imprimir passes this
            ' value straight on to BalanzaMettlerToledo.Imprimir.
            Return Nothing
        End Try
    End Function


End Class
