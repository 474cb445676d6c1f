' Builds device output from a list of ticket lines carrying parenthesised macros such as (#LF),
' (#BOLD) or (#CB), and sends it to the peripheral described by one configuration row. The
' constructor loads the macros that mark application-only lines. Each text builder drops those
' lines, then replaces the remaining macros using the device's control-code and charset tables,
' which are read from the database on each call. Imprimir picks the route by port type: serial,
' parallel, Windows, OPOS, a Mettler Toledo scale or an IP device. For DALBEBEX OPOS printers, the
' ticket is drawn into TicketTPV.bmp, with any barcode saved first as CodeBar.bmp, and that file
' is printed.
Imports CynoRex.Helpers.DAL
Imports CynoRex
Imports CynoRex.Helpers
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Helpers.DAL
Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors

Imports System.IO
Imports System.Text

''' <summary>
''' Turns the lines in alTexto into output for one peripheral. That can be raw stream text,
''' printer text with control codes and charset mapping, display text, a rendered bitmap for DALBEBEX
''' printers, or a line list for Mettler Toledo scales.
''' </summary>
Public Class DirectPrintHelper

  ''' <summary>
  ''' Own copy of the peripheral configuration. Only Rows(0) is read, for the control-code set,
  ''' charset, port type, peripheral type and Windows name, so the table must hold at least one row.
  ''' </summary>
  Private dttTPVPeriferico As DataTable
  Private dttTPVPerifericoCharset As DataTable
  Private dttTPVPerifericoCodigosDeControl As DataTable
  Private strCodigosAplicacion As String = ""
  ''' <summary>
  ''' Macros flagged ControlAplicacion=1 in this peripheral's control-code set. A ticket line that
  ''' contains any of them is left out of printer, screen and scale output, though TextoStream keeps
  ''' it.
  ''' </summary>
  Private alCodigosAplicacion As New ArrayList
  ''' <summary>
  ''' Ticket lines in order, one string each, possibly holding several macros. Lines are joined
  ''' without separators, so line breaks come only from (#LF) macros.
  ''' </summary>
  Private alTexto As New ArrayList
  ''' <summary>
  ''' Dirty flags for the cached texts below. Linea and the ArrayListTexto setter set all three;
  ''' only TextoStream and TextoPantalla read and clear their own flag.
  ''' </summary>
  Private blnInvalidateTextoStream As Boolean
  Private blnInvalidateTextoPantalla As Boolean
  Private blnInvalidateTextoImpresora As Boolean
  Private strTextoStream As String = ""
  Private strTextoPantalla As String = ""
  ''' <summary>
  ''' Shared output buffer. TextoImpresora, BmpImpresoraDALBEBEX and ObtenerTextoTicketPlano each
  ''' reset and rebuild it, so it holds whatever the last of them produced.
  ''' </summary>
  Private strTextoImpresora As String = ""
  ''' <summary>
  ''' When set, BmpImpresoraDALBEBEX may turn the bitmap 180 degrees, and Imprimir sends the label
  ''' set of DirectIO calls to DALBEBEX printers instead of the receipt set.
  ''' </summary>
  Private bEtiquetas As Boolean = False
  Private strSecuenciaApertura As String = ""

  ''' <summary>
  ''' Rows(0)("IdCodigoDeControl") is formatted into the query, so an empty configuration table
  ''' throws here before any field is set.
  ''' </summary>
  Public Sub New(ByVal dttTPVPerifericosRow As DataTable)
    Dim dttAux As DataTable
    Dim strSql As String
    Dim intIndice As Integer

    ' The copy keeps later edits to the caller's table from reaching this instance.
    dttTPVPeriferico = dttTPVPerifericosRow.Copy
    alTexto = New ArrayList
    strSql = "SELECT Macro FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl={0} AND ControlAplicacion=1"
    strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCodigoDeControl"))
    dttAux = ExecuteSQL2DT(strSql, False, True)

    alCodigosAplicacion = New ArrayList
    For intIndice = 0 To dttAux.Rows.Count - 1
      alCodigosAplicacion.Add(dttAux.Rows(intIndice)("Macro"))
    Next
    ' All caches start dirty, so the first call of each text builder computes its result.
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
  ''' Reading returns the last line added and throws when alTexto is empty. Writing appends a line
  ''' rather than replacing one, and marks every cached text dirty.
  ''' </summary>
  Public Property Linea() As String
    Get
      Linea = alTexto(alTexto.Count - 1)
    End Get
    Set(ByVal Value As String)
      alTexto.Add(Value)
      blnInvalidateTextoStream = True
      blnInvalidateTextoPantalla = True
      blnInvalidateTextoImpresora = True
    End Set
  End Property

  ''' <summary>
  ''' The getter hands out the live list, so lines added through it directly do not set the dirty
  ''' flags, and cached TextoStream or TextoPantalla results stay as they were. The setter keeps the
  ''' caller's list by reference.
  ''' </summary>
  Public Property ArrayListTexto() As ArrayList
    Get
      Return alTexto
    End Get
    Set(ByVal Value As ArrayList)
      alTexto = Value
      blnInvalidateTextoStream = True
      blnInvalidateTextoPantalla = True
      blnInvalidateTextoImpresora = True
    End Set
  End Property

  Public Property Etiquetas() As Boolean
    Get
      Return bEtiquetas
    End Get
    Set(ByVal Value As Boolean)
      bEtiquetas = Value
    End Set
  End Property

  ''' <summary>
  ''' Turns a hex string into characters, one per pair of digits. Each byte is decoded with the
  ''' current culture's ANSI code page, or with code page 855 when the application language is BG or
  ''' BUL. For example, "4142" gives "AB". A trailing odd digit is read as a one-digit value. Any
  ''' pair that is not hex makes the whole result empty.
  ''' </summary>
  Private Function Hex2Chr(ByVal ValorHex As String) As String

    Dim strRet As String
    Dim intLong As Integer
    Dim objEncoding As Encoding

    strRet = ""
    Try
      objEncoding = Encoding.GetEncoding(System.Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage)

      '## Ponemos una 'excepción' en el caso de Bulgaro
      Select Case Aplicacion.strSiglasIdioma
        Case "BG", "BUL"
          objEncoding = Encoding.GetEncoding(855)
      End Select

      ' Step 2 walks the pair starts 1, 3, 5 and so on, because Mid is one-based.
      For intLong = 1 To ValorHex.Length Step 2
        strRet = strRet & objEncoding.GetString(New Byte() {Convert.ToInt32(Mid(ValorHex, intLong, 2), 16)})
      Next
    Catch ex As Exception
      strRet = ""
    End Try

    Return strRet

  End Function

  ''' <summary>
  ''' Raw concatenation of every line, macros and application-only lines included, with no database
  ''' lookups. The result is cached and rebuilt only after Linea or the ArrayListTexto setter marks
  ''' it dirty. Nothing entries add nothing.
  ''' </summary>
  Public Function TextoStream() As String
    Dim objValorActualCampoPeriferico As String

    If blnInvalidateTextoStream = True Then
      strTextoStream = ""

      For Each objValorActualCampoPeriferico In alTexto

        strTextoStream = strTextoStream & objValorActualCampoPeriferico

      Next

      blnInvalidateTextoStream = False
    End If

    Return strTextoStream

  End Function

  ''' <summary>
  ''' Encodes an 8- or 13-digit EAN as a string of '0' and '1' modules, one character per module. A
  ''' wrong length or a non-digit only raises a warning box and encoding goes on, so a non-digit
  ''' later makes CInt throw. A 13-digit code yields 101 modules and an 8-digit one 73. The parts
  ''' are the guard 101 after three zeros, the left half, the centre guard 01010, the right half,
  ''' and the end guard 101 followed by three zeros.
  ''' </summary>
  Private Function EAN2Bin(ByVal strEANCode As String) As String
    Dim strEan13 As String
    Dim strAux As String
    Dim intIndex As Integer
    Dim strEANCodeBin As String = ""

    strEANCode = Trim(strEANCode)
    strEan13 = strEANCode

    Select Case strEan13.Length
      Case 13, 8

      Case Else
        XtraMessageBox.Show("Invalid EAN Code: " & strEANCode, Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Select

    For intIndex = 0 To strEANCode.Length - 1

      Select Case strEan13(intIndex).ToString
        Case "0" To "9"
        Case Else
          XtraMessageBox.Show("Invalid char on EAN Code: " & strEANCode, Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End Select

    Next

    ' For EAN-13 the first digit is not drawn as bars. It is dropped from strEan13 and instead
    ' picks which of the six left-half digits use the second pattern set, marked by a '1' in
    ' strEANCodeBin. For example, first digit 5 gives 011001, so left digits 2, 3 and 6 take the
    ' second set.
    If strEan13.Length = 13 Then

      strEan13 = Mid(strEan13, 2)

      Select Case CInt(Left(strEANCode, 1))
        Case 0 : strEANCodeBin = "000000"
        Case 1 : strEANCodeBin = "001011"
        Case 2 : strEANCodeBin = "001101"
        Case 3 : strEANCodeBin = "001110"
        Case 4 : strEANCodeBin = "010011"
        Case 5 : strEANCodeBin = "011001"
        Case 6 : strEANCodeBin = "011100"
        Case 7 : strEANCodeBin = "010101"
        Case 8 : strEANCodeBin = "010110"
        Case 9 : strEANCodeBin = "011010"
      End Select


    Else
      ' EAN-8 has no leading digit, so every left-half digit uses the first set; only four
      ' positions of this string are read.
      strEANCodeBin = "0000"
    End If

    strAux = "000101"

    ' The left half is the first Len\2 digits: six of the remaining twelve for EAN-13, four of
    ' eight for EAN-8. Each digit adds seven modules.
    For intIndex = 1 To Len(strEan13) \ 2
      Select Case CInt(Mid(strEan13, intIndex, 1))
        Case 0 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0001101", "0100111")
        Case 1 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0011001", "0110011")
        Case 2 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0010011", "0011011")
        Case 3 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0111101", "0100001")
        Case 4 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0100011", "0011101")
        Case 5 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0110001", "0111001")
        Case 6 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0101111", "0000101")
        Case 7 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0111011", "0010001")
        Case 8 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0110111", "0001001")
        Case 9 : strAux = strAux & IIf(Mid(strEANCodeBin, intIndex, 1) = "0", "0001011", "0010111")
      End Select
    Next

    strAux = strAux & "01010"

    ' The right half uses one pattern set whatever the first digit was.
    For intIndex = (Len(strEan13) \ 2) + 1 To Len(strEan13)

      Select Case CInt(Mid(strEan13, intIndex, 1))
        Case 0 : strAux = strAux & "1110010"
        Case 1 : strAux = strAux & "1100110"
        Case 2 : strAux = strAux & "1101100"
        Case 3 : strAux = strAux & "1000010"
        Case 4 : strAux = strAux & "1011100"
        Case 5 : strAux = strAux & "1001110"
        Case 6 : strAux = strAux & "1010000"
        Case 7 : strAux = strAux & "1000100"
        Case 8 : strAux = strAux & "1001000"
        Case 9 : strAux = strAux & "1110100"
      End Select

    Next

    strAux = strAux & "101000"

    EAN2Bin = strAux
  End Function

  ''' <summary>
  ''' EAN check digit: weight 3 on the last digit and every second one before it, 1 on the rest. For
  ''' "123456789012" the weighted sum is 92, so the digit is (10 - 2) Mod 10 = 8. The outer Mod
  ''' turns a sum that is already a multiple of 10 into 0 rather than 10. A non-digit character
  ''' makes Convert.ToInt32 throw.
  ''' </summary>
  Private Function ObtenerDigitoControl(ByVal strCodeBar As String) As String
    Dim iCntr, intTotal, intDigito As Integer
    Dim intValue As Integer

    intTotal = 0
    intValue = 0

    For iCntr = 0 To strCodeBar.Length - 1
      intValue = Convert.ToInt32(strCodeBar.Substring(iCntr, 1))
      If ((strCodeBar.Length - iCntr) Mod 2) = 0 Then
        intTotal = intTotal + (intValue * 1)
      Else
        intTotal = intTotal + (intValue * 3)
      End If
    Next

    intDigito = (10 - (intTotal Mod 10)) Mod 10
    ObtenerDigitoControl = intDigito.ToString

  End Function

  ''' <summary>
  ''' Draws the barcode for strCodeBar plus its check digit and saves it as CodeBar.bmp in the
  ''' startup folder, overwriting any earlier one. BmpImpresoraDALBEBEX reads that file back, so with
  ''' several barcodes in one ticket the last one drawn is the one printed.
  ''' </summary>
  Public Sub CrearBMPCodeBar(ByVal strCodeBar As String)
    Dim varIntAux, varInAltura, FSep, FCon As Single
    Dim varACont, varACodeOut As Single
    Dim varAlto, varHCont As Single
    Dim varStrCodigoInt As String
    Dim varColorFondo, varColorBarras As Color

    Dim FSal As Bitmap
    Dim varBarrasBrushW, varBarrasBrushB As SolidBrush

    Dim varFuente As Font
    Dim varFuenteCodigo As Font
    Dim varGraficoImagen As Graphics

    varAlto = 0
    varIntAux = 0
    varFuente = New Font("Courier New", 10)
    varFuenteCodigo = New Font("Lucida Console", 14)

    '## añade el digito de control al final
    strCodeBar = strCodeBar & ObtenerDigitoControl(strCodeBar)

    ' The check digit is appended first, so callers pass 12 digits for an EAN-13 image or 7 for
    ' EAN-8; any other length reaches the warning in EAN2Bin.
    varStrCodigoInt = EAN2Bin(strCodeBar)

    '## Inicializamos los parametros de configuracion del codigo de barras
    FCon = CynoRex.TPV.Net.Parametros.Balanza.Configuracion.iAnchoCodigoBarrasBMP
    ' Width and height come from the scale configuration parameters and are used unchanged, in
    ' pixels, as the bitmap size.
    FSep = CynoRex.TPV.Net.Parametros.Balanza.Configuracion.iAltoCodigoBarrasBMP

    '## Configura las medidas del BMP
    varACont = varIntAux
    ' Bars stop one and a half Courier New 10 line heights above the bottom, leaving room for the
    ' digits drawn underneath. That font is used only for this measurement.
    varACodeOut = FSep - (1.5 * varFuente.Height)

    '## Configura el color de las barras y del fondo
    varColorBarras = System.Drawing.Color.Black
    varColorFondo = System.Drawing.Color.White

    '## El tamaño del objeto
    FSal = New Bitmap(FCon, FSep, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

    '## Creamos el objeto grafico donde colocar la imagen
    varGraficoImagen = Graphics.FromImage(FSal)

    '## configura el relleno de las barras y el fondo
    varBarrasBrushB = New SolidBrush(varColorBarras)
    varBarrasBrushW = New SolidBrush(varColorFondo)
    varGraficoImagen.FillRectangle(varBarrasBrushW, 0, 0, FCon, FSep)

    ' Each module gets an equal, possibly fractional, share of the width. A 303-pixel image with
    ' 101 modules gives 3 pixels per module.
    varInAltura = (FCon - varIntAux) / varStrCodigoInt.Length

    '## Pone las barras
    For varHCont = 1 To Len(varStrCodigoInt)
      ' The x position is recomputed from the module index after each step rather than
      ' accumulated, so module h lands at (h-1) times the module width. A '0' module leaves the
      ' white background showing.
      If Mid(varStrCodigoInt, varHCont, 1) = "1" Then
        varGraficoImagen.FillRectangle(varBarrasBrushB, varACont, varAlto, varInAltura, varACodeOut)
      End If
      varACont = varIntAux + (varHCont * varInAltura)
    Next

    '## Codigo de barras en texto
    varGraficoImagen.DrawString(strCodeBar, varFuenteCodigo, varBarrasBrushB, 0, varACodeOut)

    '## Guarda la imagen
    FSal.Save(Application.StartupPath & "\CodeBar.bmp", System.Drawing.Imaging.ImageFormat.Bmp)

    ' Save has already written the file, so the bitmap and the GDI objects can be released.
    varGraficoImagen.Dispose()
    FSal.Dispose()
    varBarrasBrushB.Dispose()
    varBarrasBrushW.Dispose()
    varFuente.Dispose()
    varFuenteCodigo.Dispose()

  End Sub

  ''' <summary>
  ''' Renders the ticket into TicketTPV.bmp in the startup folder. Returns True when that file was
  ''' written, and False after any error it has reported. The first pass reduces the lines to one
  ''' text with four-character font tokens (#DBD, #BLD, #CBB and so on) and real line breaks. The
  ''' second pass draws that text character by character, in a font chosen by the tokens. Logo and
  ''' barcode images are placed from files in the startup folder.
  ''' </summary>
  Public Function BmpImpresoraDALBEBEX() As Boolean
    Dim varBEnc As Boolean
    Dim varBCodeBar As Boolean = False
    Dim varBCodeBarContent As String = ""

    Dim varBCodigoAplicacion As Boolean = False

    Dim varIParam As Integer = 0
    Dim varBLogo As Boolean = False

    Dim varPTxt As String
    Dim varPAplicacion As String
    Dim strSql As String

    Dim varDttValores As DataTable
    Dim varK As Integer

    ' Lets pending window messages run before the rendering starts.
    System.Windows.Forms.Application.DoEvents()

    Try
      strTextoImpresora = ""
      For Each varPTxt In alTexto
        ' Counts every line of alTexto, skipped ones included; this count sets the bitmap height
        ' below.
        varIParam = varIParam + 1
        varBCodigoAplicacion = False
        For Each varPAplicacion In alCodigosAplicacion
          ' A line that contains any application macro is dropped whole, however much other text
          ' it carries.
          If varPTxt.IndexOf(varPAplicacion) > -1 Then
            varBCodigoAplicacion = True
          End If
        Next
        Try
          If varBCodigoAplicacion = False And varPTxt.Length > 0 Then
            ' Combined pairs are replaced before the single macros. In the other order,
            ' (#DOBLE)(#BOLD) would become #DLB#BLD instead of the single bold-double token #DBD.
            ' Closing macros map to their own tokens, which the renderer treats as a return to the
            ' normal font.
            varPTxt = Replace(varPTxt, "(#REC)", "#REC")
            varPTxt = Replace(varPTxt, "(#REF)", "#REF")
            varPTxt = Replace(varPTxt, "(#DOBLE)(#BOLD)", "#DBD")
            varPTxt = Replace(varPTxt, "(#BOLD)(#DOBLE)", "#DBD")
            varPTxt = Replace(varPTxt, "(#DOBLE_F)(#BOLD_F)", "#DBF")
            varPTxt = Replace(varPTxt, "(#BOLD_F)(#DOBLE_F)", "#DBF")
            varPTxt = Replace(varPTxt, "(#COMPRES)(#BOLD)", "#PBD")
            varPTxt = Replace(varPTxt, "(#BOLD)(#COMPRES)", "#PBD")
            varPTxt = Replace(varPTxt, "(#COMPRES_F)(#BOLD_F)", "#PBF")
            varPTxt = Replace(varPTxt, "(#BOLD_F)(#COMPRES_F)", "#PBF")
            varPTxt = Replace(varPTxt, "(#DOBLE)", "#DLB")
            varPTxt = Replace(varPTxt, "(#DOBLE_F)", "#FDL")
            varPTxt = Replace(varPTxt, "(#BOLD)", "#BLD")
            varPTxt = Replace(varPTxt, "(#BOLD_F)", "#BLF")
            varPTxt = Replace(varPTxt, "(#COMPRES)", "#COM")
            varPTxt = Replace(varPTxt, "(#COMPRES_F)", "#COF")

            ' Only a line that begins with the logo macro enables the logo. The macro text itself
            ' is not removed here.
            If varPTxt.StartsWith("(#LOGO") Then
              varBLogo = True
            End If

            If varPTxt.Contains("(#CB") Then
              varBCodeBar = True


              ' Width, height and position markers are dropped; only the digits between (#CB) and
              ' (#NULO) are kept as the barcode content.
              varPTxt = Replace(varPTxt, "(#CBW)", "")
              varPTxt = Replace(varPTxt, "(#CBH)", "")
              varPTxt = Replace(varPTxt, "(#CBPOS)", "")

              ' InStr is one-based and Substring zero-based, so InStr+4 is the index just past
              ' (#CB). For "(#CB)123(#NULO)" the start is 5 and the length 9 - 5 - 1 = 3, giving
              ' "123". Without (#NULO) the length goes negative, so the line raises, is reported,
              ' and is left out of the ticket.
              varBCodeBarContent = varPTxt.Substring(InStr(varPTxt, "(#CB)", CompareMethod.Binary) + 4, InStr(varPTxt, "(#NULO)", CompareMethod.Binary) - (InStr(varPTxt, "(#CB)", CompareMethod.Binary) + 4) - 1)
              varPTxt = Replace(varPTxt, "(#NULO)", "", , , CompareMethod.Binary)
              varBCodeBarContent = Replace(varBCodeBarContent, "(#CB)", "", , , CompareMethod.Binary)
              ' The image file must exist before the drawing pass below opens CodeBar.bmp.
              CrearBMPCodeBar(Trim(varBCodeBarContent))
              ' #CBB marks where the image goes. The digits stay after it, and the renderer skips
              ' them using the length of varBCodeBarContent.
              varPTxt = Replace(varPTxt, "(#CB)", "#CBB")

            End If

            strTextoImpresora = strTextoImpresora & varPTxt
          End If
        Catch ex As Exception
          MsgBox("Error interpretando texto en BmpImpresoraDALBEBEX linea-> " & varPTxt & " error: " & ex.Message)
        End Try
      Next

      ' Printer control codes are not sent to this printer. (#LF) becomes a CR LF pair, which the
      ' line reader below splits on, and every other macro of the set is removed, matched
      ' case-insensitively.
      strSql = "SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl={0} AND ControlAplicacion=0"
      strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCodigoDeControl"))
      varDttValores = ExecuteSQL2DT(strSql, False, True)
      For varK = 0 To varDttValores.Rows.Count - 1
        If varDttValores.Rows(varK)("Macro").ToString = "(#LF)" Then
          strTextoImpresora = Replace(strTextoImpresora, (varDttValores.Rows(varK)("Macro")), vbCrLf, , , CompareMethod.Text)
        Else
          strTextoImpresora = Replace(strTextoImpresora, (varDttValores.Rows(varK)("Macro")), "", , , CompareMethod.Text)
        End If
      Next varK

      ' Each charset entry maps an input sequence to the bytes decoded from its hex output, or
      ' removes it when the output is null, matched case-sensitively.
      strSql = "SELECT * FROM TPVPerifericosCharset WHERE IdCharSet={0} "
      strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCharset"))
      varDttValores = ExecuteSQL2DT(strSql, False, True)
      '# Si el periferico tiene Charsets Planificados los recorremos
      For varK = 0 To varDttValores.Rows.Count - 1
        If varDttValores.Rows(varK)("SecuenciaSalida") IsNot DBNull.Value Then
          strTextoImpresora = Replace(strTextoImpresora, (varDttValores.Rows(varK)("SecuenciaEntrada")), Hex2Chr(varDttValores.Rows(varK)("SecuenciaSalida")), , , CompareMethod.Binary)
        Else
          strTextoImpresora = Replace(strTextoImpresora, (varDttValores.Rows(varK)("SecuenciaEntrada")), "", , , CompareMethod.Binary)
        End If
      Next varK



      '## Objetos
      Dim varTicket As Bitmap

      Dim varGraficoImagen As Graphics
      Dim varPosicionTexto As PointF
      Dim varPosicionRecuadro As PointF
      Dim varForeColorBrush, varBackColorBrush As SolidBrush
      Dim varFuenteNormal, varFuenteNormalHG, varFuenteDoble, varFuenteDobleHG As Font
      Dim varFuenteComprimida, varFuenteComprimidaHG As Font
      Dim varFuenteActual As Font
      Dim varColorFondo, varColorTexto As Color
      Dim varAchuraTicket As Integer

      '## Base para los calculos de tamaño
      Dim varAlineacionX As Integer
      Dim varAlineacionY As Integer
      Dim varMultiLinea As String
      Dim varLineaAux As String
      Dim varLineaSinFormato As String

      '## Valores de recorrido carácter a carácter
      Dim varBCodeBarLinea As Boolean
      Dim varBCodeBarImpreso As Boolean
      Dim varPrintOperation As Boolean

      Dim varSrtaux As Double
      Dim varSrtauy As Integer

      Dim varSrtaury As Double


      ' Three sizes, each with a bold variant. The font Size in points also sets the horizontal
      ' step per character below.
      varFuenteNormal = New Font("Lucida Console", 16)
      varFuenteNormalHG = New Font("Lucida Console", 16, FontStyle.Bold)
      varFuenteDoble = New Font("Lucida Console", 20)
      varFuenteDobleHG = New Font("Lucida Console", 20, FontStyle.Bold)
      varFuenteComprimida = New Font("Lucida Console", 14)
      varFuenteComprimidaHG = New Font("Lucida Console", 14, FontStyle.Bold)

      varColorTexto = System.Drawing.Color.Black
      varColorFondo = System.Drawing.Color.White

      ' Height budget of one normal line per alTexto entry; for example, 40 entries give 40 times
      ' the Lucida Console 16 height.
      varAchuraTicket = varFuenteNormal.Height * varIParam
      ' Despite its name, this is the bitmap width in pixels; it is also used to centre the logo.
      varAlineacionY = 432
      varMultiLinea = "TicketTPV"
      Dim varFImagen As Image = Nothing
      Dim varFCodeBar As Image = Nothing

      '## Si Existe el codigo de barras
      If IO.File.Exists(Application.StartupPath & "\CodeBar.bmp") Then
        ' A barcode image is loaded only when this ticket had a barcode line; the file existing is
        ' not enough. Its height plus a 5-pixel gap is added to the bitmap.
        If varBCodeBar Then
          varFCodeBar = Image.FromFile(Application.StartupPath & "\CodeBar.bmp")
          varAchuraTicket = varAchuraTicket + (varFCodeBar.Height + 5)
        End If
      End If


      '## Si existe el Logo
      If IO.File.Exists(Application.StartupPath & "\LogoTicket.bmp") Then
        If varBLogo Then
          varFImagen = Image.FromFile(Application.StartupPath & "\LogoTicket.bmp")

          ' The logo height is added scaled by 72/96, so a 200-pixel logo adds 150 pixels.
          varAchuraTicket = varAchuraTicket + (varFImagen.Height * 72 / 96)

        End If
      End If

      varTicket = New Bitmap(varAlineacionY, varAchuraTicket, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

      varGraficoImagen = Graphics.FromImage(varTicket)
      varPosicionTexto = New PointF(5, 5)
      varForeColorBrush = New SolidBrush(varColorTexto)
      varBackColorBrush = New SolidBrush(varColorFondo)
      varGraficoImagen.FillRectangle(varBackColorBrush, 0, 0, varAlineacionY, varAchuraTicket)

      If Not varFImagen Is Nothing Then
        ' Takes the centre of the area between 5-pixel margins minus half the logo width; the DPI
        ' terms cancel out. A 100-pixel logo gives 211 - 50 = 161. A result of zero or less falls
        ' back to x = 5.
        varAlineacionX = CInt(CSng((varAlineacionY - 10) / 2) - ((varFImagen.Width * 72 / varGraficoImagen.DpiY) / 2) * varGraficoImagen.DpiY / 72)
        varGraficoImagen.DrawImage(varFImagen, IIf(varAlineacionX > 0, varAlineacionX, 5), 5)

        ' Text starts lower by the logo height at 72/DPI minus 75 pixels. At 96 DPI, a 200-pixel
        ' logo moves the text down 75 pixels.
        varPosicionTexto.Y = varPosicionTexto.Y + ((varFImagen.Height * 72) / varGraficoImagen.DpiX - 75)
      End If


      varLineaAux = ""
      Dim varLectorMultiLinea As New System.IO.StringReader(strTextoImpresora)
      Dim varAuxPoisiconTexto As Single
      varAuxPoisiconTexto = varPosicionTexto.X

      Dim varAuxFila As String

      Try

        ' Each row of the converted text, split on the CR LF pairs, is drawn on its own line of
        ' the bitmap.
        Do While varLectorMultiLinea.Peek() > -1
          varAuxFila = varLectorMultiLinea.ReadLine()

          '## Inicializo las variables de control
          varPrintOperation = False


          Try

            ' Font, barcode and box state are reset for every row, so a font token lasts only
            ' until the end of its row.
            varFuenteActual = varFuenteNormal

            varBCodeBarLinea = False
            varBCodeBarImpreso = False
            varBEnc = False
            varSrtaux = 0
            varPosicionRecuadro = New PointF(5, 5)
            varSrtauy = 0

            ' A row holding both #REC and #REF gets a box. varSrtaux is the number of characters
            ' between the two markers once font tokens are stripped; for "#REC12,50#REF" it is 10
            ' - (1 + 4) = 5. varSrtauy is the one-based position of #REC. Both markers are then
            ' removed from the row.
            If InStr(varAuxFila, "#REC") > 0 And InStr(varAuxFila, "#REF") > 0 Then

              varLineaSinFormato = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(varAuxFila, "#DBD", ""), "#PBD", ""), "#DLB", ""), "#BLD", ""), "#COM", ""), "#DBF", ""), "#PBF", ""), "#FDL", ""), "#BLF", ""), "#COF", ""), "#CBB", "")

              varSrtaux = InStr(varLineaSinFormato, "#REF") - (InStr(varLineaSinFormato, "#REC") + 4)

              varSrtauy = InStr(varAuxFila, "#REC")
              varAuxFila = Replace(Replace(varAuxFila, "#REF", ""), "#REC", "")
              varBEnc = True
            End If


            If varAuxFila.Length > 0 Then

              For varK = 0 To varAuxFila.Length - 1

                '## Segun el caracter calculamos la fuente que debe utilizar
                If varAuxFila.Substring(varK, 1) = "#" Then

                  ' Any '#' starts a four-character token, and the padding keeps Substring in
                  ' range at the row's end. varK then jumps past all four characters whether or
                  ' not they matched a case, so a '#' and the three characters after it are never
                  ' drawn.
                  Select Case varAuxFila.PadRight(varK + 4).Substring(varK, 4)

                    Case "#DBD"
                      varFuenteActual = varFuenteDobleHG
                    Case "#PBD"
                      varFuenteActual = varFuenteComprimidaHG
                    Case "#DLB"
                      varFuenteActual = varFuenteDoble
                    Case "#BLD"
                      varFuenteActual = varFuenteNormalHG
                    Case "#COM"
                      varFuenteActual = varFuenteComprimida
                    Case "#DBF", "#PBF", "#FDL", "#BLF", "#COF"
                      varFuenteActual = varFuenteNormal

                    ' Skips the barcode digits that follow #CBB. The skip is one less than their
                    ' count because the character at the landing index is replaced by the image
                    ' rather than drawn. Without a loaded image, the digits are drawn as text.
                    Case "#CBB"
                      If Not varFCodeBar Is Nothing Then
                        varBCodeBarLinea = True
                        varK = varK + (varBCodeBarContent.Length - 1)

                      End If
                  End Select
                  varK = varK + 4
                End If


                ' The character at varK is drawn unless this row's barcode is pending. In that
                ' case the image is drawn at the current position instead, even when the skip
                ' reached the end of the row.
                If varK < varAuxFila.Length AndAlso varBCodeBarLinea = False Then

                  If varBEnc Then
                    ' Until the #REC position is reached, the box's left edge advances with the
                    ' text. There the box is drawn once with a 5-pixel pen, varSrtaux characters
                    ' wide at the font size each, or one character less for fonts smaller than
                    ' normal. Five normal characters give 80 pixels; five compressed give 5*14 -
                    ' 14 = 56.
                    If varSrtauy <= varK Then
                      If varFuenteActual.Size < varFuenteNormal.Size Then
                        varSrtaury = (varSrtaux * varFuenteActual.Size) - varFuenteActual.Size
                      Else
                        varSrtaury = varSrtaux * varFuenteNormal.Size
                      End If

                      Dim varBRec As New Rectangle(CInt(varPosicionRecuadro.X - varFuenteActual.Size), CInt(varPosicionTexto.Y - 2), CInt(varSrtaury), varFuenteActual.Height)
                      Dim varPinRect As New Pen(Color.Black, 5)
                      varGraficoImagen.DrawRectangle(varPinRect, varBRec)
                      varPinRect.Dispose()
                      varBEnc = False
                    Else

                      varPosicionRecuadro.X = varPosicionRecuadro.X + (varFuenteActual.Size - 3)

                    End If
                  End If

                  varGraficoImagen.DrawString(varAuxFila.Substring(varK, 1), varFuenteActual, varForeColorBrush, varPosicionTexto)
                  ' Fixed step of font size minus 3: 13 pixels for normal, 17 for double, 11 for
                  ' compressed.
                  varPosicionTexto.X = varPosicionTexto.X + (varFuenteActual.Size - 3)

                ElseIf varBCodeBarLinea Then

                  varGraficoImagen.DrawImage(varFCodeBar, varPosicionTexto)
                  varPosicionTexto.X = varPosicionTexto.X + varFCodeBar.Width
                  varBCodeBarLinea = False
                  varBCodeBarImpreso = True

                End If

              Next

              ' The row moves down by the height of the font active at its end. When a barcode was
              ' drawn on the row, the barcode height plus 5 pixels is added.
              varPosicionTexto.Y = varPosicionTexto.Y + varFuenteActual.Height
              If varBCodeBarImpreso Then varPosicionTexto.Y = varPosicionTexto.Y + varFCodeBar.Height + 5
              varPosicionTexto.X = varAuxPoisiconTexto

            Else
              ' An empty row still takes one normal line of height, so blank feeds stay visible in
              ' the picture.
              varGraficoImagen.DrawString(varAuxFila, varFuenteNormal, varForeColorBrush, varPosicionTexto)
              varPosicionTexto.Y = varPosicionTexto.Y + varFuenteNormal.Height
            End If


          Catch ex As Exception
            ' A failing row is reported and skipped; the following rows still render.
            MsgBox("BmpImpresoraDALBEBEX: " + ex.Message)
          End Try


        Loop
      Finally

      End Try

      varLectorMultiLinea.Close()
      ' Label mode rotates the finished ticket only when the label-rotation parameter is on.
      If Etiquetas Then
        If CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.blnGirar180 Then
          varTicket.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End If
      End If

      ' The file name is fixed and overwritten on each call; Imprimir prints this path.
      varTicket.Save(Application.StartupPath & "\" & varMultiLinea & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)

      varGraficoImagen.Dispose()
      varTicket.Dispose()
      varForeColorBrush.Dispose()
      varBackColorBrush.Dispose()
      varFuenteNormal.Dispose()
      varFuenteNormalHG.Dispose()
      varFuenteDoble.Dispose()
      varFuenteDobleHG.Dispose()
      varFuenteComprimida.Dispose()
      varFuenteComprimidaHG.Dispose()
      ' Disposing the images releases the files opened with Image.FromFile.
      If varFCodeBar IsNot Nothing Then varFCodeBar.Dispose()
      If varFImagen IsNot Nothing Then varFImagen.Dispose()

      BmpImpresoraDALBEBEX = True
    Catch ex As Exception
      MsgBox(ex.Message)
      BmpImpresoraDALBEBEX = False
    End Try

  End Function

  ''' <summary>
  ''' Builds the text sent to character printers and displays, rebuilt on every call rather than
  ''' cached. Lines containing application macros are skipped, and Nothing lines add nothing. Each
  ''' control-code macro is then replaced by its decoded hex value, and each charset input sequence
  ''' by its mapped bytes. NumCopia affects only the (#COPIA) macro. Returns Nothing when alTexto is
  ''' Nothing, and "" after a reported error.
  ''' </summary>
  Public Function TextoImpresora(Optional ByVal NumCopia As Integer = 1) As String
    Dim strSql As String
    Dim selLinea As String
    Dim varPAplicacion As String
    Dim varBCodigoAplicacion As Boolean = False
    Dim dttAux As DataTable
    Dim intIndice As Integer


    If alTexto Is Nothing Then
      Return Nothing
    Else
      Try
        strTextoImpresora = ""
        For Each selLinea In alTexto
          varBCodigoAplicacion = False
          For Each varPAplicacion In alCodigosAplicacion
            If selLinea IsNot Nothing AndAlso selLinea.IndexOf(varPAplicacion) > -1 Then
              varBCodigoAplicacion = True
            End If
          Next
          Try
            If varBCodigoAplicacion = False Then
              strTextoImpresora = strTextoImpresora & selLinea
            End If
          Catch ex As Exception
            MsgBox(ex.Message)
          End Try
        Next

        strSql = "SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl={0} AND ControlAplicacion=0"
        strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCodigoDeControl"))
        dttAux = ExecuteSQL2DT(strSql, False, True)
        ' #Si el periferico tiene Codigos de Control los recorremos
        For intIndice = 0 To dttAux.Rows.Count - 1

          ' A macro with no printer value is removed; macros that have a value are matched
          ' case-insensitively.
          If dttAux.Rows(intIndice)("ValorHexPeriferico") IsNot DBNull.Value Then
            '# Si se indican las copias sustituimos el valor
            If dttAux.Rows(intIndice)("Macro") = "(#COPIA)" Then
              ' (#COPIA) is replaced only for NumCopia above 1 or below 0, and then by the stored
              ' ValorHexPeriferico text itself, not its decoded bytes. For 0 or 1 it is removed.
              If NumCopia > 1 Or NumCopia < 0 Then
                strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("Macro"), dttAux.Rows(intIndice)("ValorHexPeriferico"), , , CompareMethod.Text)
              Else
                strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("Macro"), "", , , CompareMethod.Binary)
              End If
            Else
              strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("Macro"), Hex2Chr(dttAux.Rows(intIndice)("ValorHexPeriferico")), , , CompareMethod.Text)
            End If
          Else

            strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("Macro"), "", , , CompareMethod.Binary)
          End If

        Next

        strSql = "SELECT * FROM TPVPerifericosCharset WHERE IdCharSet={0} "
        strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCharset"))
        dttAux = ExecuteSQL2DT(strSql, False, True)
        ' # Si el periferico tiene Charsets Planificados los recorremos
        For intIndice = 0 To dttAux.Rows.Count - 1

          ' This runs after the control codes, so charset entries also apply to characters the
          ' control codes produced.
          If dttAux.Rows(intIndice)("SecuenciaSalida") IsNot DBNull.Value Then
            '# Si la secuencia de salida tiene Valor la sustituimos
            strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("SecuenciaEntrada"), Hex2Chr(dttAux.Rows(intIndice)("SecuenciaSalida")), , , CompareMethod.Binary)
          Else
            strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("SecuenciaEntrada"), "", , , CompareMethod.Binary)
          End If


        Next

        '# Devolvemos el valor de la secuencia
        Return strTextoImpresora
      Catch ex As Exception
        MsgBox(ex.Message)
        Return ""
      End Try
    End If

  End Function

  ''' <summary>
  ''' Builds customer-display text. Line filtering is the same as in TextoImpresora, but each
  ''' control-code macro takes its ValorStringPantalla value, decoded from hex by Hex2Chr, and no
  ''' charset table is applied. The result is cached until Linea or the ArrayListTexto setter marks
  ''' it dirty, so the database is read only on a rebuild.
  ''' </summary>
  Public Function TextoPantalla() As String
    Dim strSql As String
    Dim objValorActualCampoPeriferico As String
    Dim varPAplicacion As String
    Dim varBCodigoAplicacion As Boolean = False
    Dim dttAux As DataTable
    Dim intIndice As Integer

    If blnInvalidateTextoPantalla = True Then
      strTextoPantalla = ""

      For Each objValorActualCampoPeriferico In alTexto

        ' Nothing entries become "" so that IndexOf below cannot fail.
        If objValorActualCampoPeriferico Is Nothing Then objValorActualCampoPeriferico = ""
        varBCodigoAplicacion = False
        For Each varPAplicacion In alCodigosAplicacion
          If objValorActualCampoPeriferico.IndexOf(varPAplicacion) > -1 Then
            varBCodigoAplicacion = True
          End If
        Next


        If varBCodigoAplicacion = False Then
          strTextoPantalla = strTextoPantalla & objValorActualCampoPeriferico
        End If

      Next

      strSql = "SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl={0} AND ControlAplicacion=0"
      strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCodigoDeControl"))
      dttAux = ExecuteSQL2DT(strSql, False, True)
      ' #Si el periferico tiene Codigos de Control los recorremos
      For intIndice = 0 To dttAux.Rows.Count - 1
        If dttAux.Rows(intIndice)("ValorStringPantalla") IsNot DBNull.Value Then

          strTextoPantalla = Replace(strTextoPantalla, dttAux.Rows(intIndice)("Macro"), Hex2Chr(dttAux.Rows(intIndice)("ValorStringPantalla")), , , CompareMethod.Binary)

        Else

          strTextoPantalla = Replace(strTextoPantalla, dttAux.Rows(intIndice)("Macro"), "", , , CompareMethod.Binary)
        End If
      Next


      blnInvalidateTextoPantalla = False
    End If

    Return strTextoPantalla

  End Function

  ''' <summary>
  ''' Sends the ticket to the device chosen by TipoPuerto and returns True when that route reports
  ''' success. A failed Open, disabled OPOS, an unknown port type and reported errors fall through
  ''' to the default False. For printers ("I") on real serial, parallel and Windows ports,
  ''' TrocearImpresion first cuts the ticket when a lines-per-ticket limit is set, and the cut list
  ''' then replaces alTexto for this instance.
  ''' </summary>
  Public Function Imprimir(Optional ByVal NumCopia As Integer = 1) As Boolean
    Dim varDispositivoSerial As DirectPrintHelperSerial = Nothing
    Dim varDispositivoParallel As DirectPrintHelperParallel
    Dim varDispositivoWindows As DirectPrintHelperWindows

    ' ## Variables
    Dim intOpos As Integer
    Dim varStringImpresora As String = ""
    Dim varImprimirPantalla As Boolean

    Try
      Select Case dttTPVPeriferico.Rows(0)("TipoPuerto")
        Case "S"

          Try
            '# Puerto Serie Virtual
            If Aplicacion.oVisorSerialTPVPeriferico IsNot Nothing AndAlso Aplicacion.oVisorSerialTPVPeriferico.Rows.Count > 0 Then
              ' A virtual serial port is used only when the configured virtual display row matches
              ' this peripheral's shop, till and peripheral numbers; otherwise the real port is
              ' opened through DirectPrintHelperSerial.
              If Aplicacion.oVisorSerialTPVPeriferico.Rows(0)("NumeroDeTienda") = dttTPVPeriferico.Rows(0)("NumeroDeTienda") AndAlso _
                 Aplicacion.oVisorSerialTPVPeriferico.Rows(0)("NumeroDeCaja") = dttTPVPeriferico.Rows(0)("NumeroDeCaja") AndAlso _
                 Aplicacion.oVisorSerialTPVPeriferico.Rows(0)("NumeroDePeriferico") = dttTPVPeriferico.Rows(0)("NumeroDePeriferico") Then
                Try
                  Dim intIntervalos As Integer
                  Dim varStrFinal As String

                  varStringImpresora = TextoImpresora(NumCopia)


                  intIntervalos = 1
                  ' Open failures are ignored. A Write on a closed port then throws into the
                  ' silent catch below, and the route still returns True.
                  If Not Aplicacion.oVisorSerial.IsOpen Then
                    Try
                      Aplicacion.oVisorSerial.Open()
                    Catch ex As Exception
                    End Try
                  End If

                  ' Writes in 512-character chunks; because Mid is one-based, 1100 characters go
                  ' out as 512, 512 and 76.
                  While intIntervalos <= varStringImpresora.Length
                    varStrFinal = Mid(varStringImpresora, intIntervalos, 512)
                    intIntervalos = intIntervalos + 512

                    Aplicacion.oVisorSerial.Write(varStrFinal)
                  End While


                  Aplicacion.oVisorSerial.Close()

                Catch ex As Exception
                End Try

              Else
                ' # Puerto Serie Real
                If varDispositivoSerial Is Nothing Then
                  ' varDispositivoSerial is always Nothing at this point, so a new helper is made
                  ' on each call; this branch does not cut the ticket.
                  varDispositivoSerial = New DirectPrintHelperSerial(dttTPVPeriferico)

                  varStringImpresora = TextoImpresora(NumCopia)
                  With varDispositivoSerial
                    .Open()
                    .Print(varStringImpresora)
                    .Close()
                  End With

                End If
              End If
            Else

              ' # Puerto Serie Real
              If varDispositivoSerial Is Nothing Then
                varDispositivoSerial = New DirectPrintHelperSerial(dttTPVPeriferico)

                If dttTPVPeriferico.Rows(0)("TipoPeriferico").ToUpper = "I" Then
                  If CynoRex.TPV.Net.Parametros.Impresion.Ticket.intNumeroDeLineasXTicket > 0 Then
                    Dim varALTicketOriginal As ArrayList
                    varALTicketOriginal = New ArrayList
                    ' The cut copy is built before Clear, so no lines are lost. Clear also empties
                    ' the list object passed in through ArrayListTexto.
                    TrocearImpresion(varALTicketOriginal)
                    alTexto.Clear()
                    alTexto = varALTicketOriginal
                  End If
                End If

                varStringImpresora = TextoImpresora(NumCopia)
                With varDispositivoSerial
                  .Open()
                  .Print(varStringImpresora)
                  .Close()
                End With


              End If
            End If

            Return True
          Catch ex As Exception
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.MsgT("puerto serie Error")
            MsgBox(ex.Message)
            Return False
          End Try

        Case "P"
          varDispositivoParallel = New DirectPrintHelperParallel(dttTPVPeriferico)
          If dttTPVPeriferico.Rows(0)("TipoPeriferico").ToUpper = "I" Then
            If CynoRex.TPV.Net.Parametros.Impresion.Ticket.intNumeroDeLineasXTicket > 0 Then
              Dim varALTicketOriginal As ArrayList
              varALTicketOriginal = New ArrayList
              TrocearImpresion(varALTicketOriginal)
              alTexto.Clear()
              alTexto = varALTicketOriginal
            End If
          End If
          With varDispositivoParallel
            ' If Open returns False, nothing is printed and the function returns False.
            If .Open() Then
              .Print(TextoImpresora(NumCopia))
              .Close()
              Return True
            End If
          End With

        Case "W"
          Try
            varDispositivoWindows = New DirectPrintHelperWindows(dttTPVPeriferico)
            If dttTPVPeriferico.Rows(0)("TipoPeriferico").ToUpper = "I" Then
              If CynoRex.TPV.Net.Parametros.Impresion.Ticket.intNumeroDeLineasXTicket > 0 Then
                Dim varALTicketOriginal As ArrayList
                varALTicketOriginal = New ArrayList
                TrocearImpresion(varALTicketOriginal)
                alTexto.Clear()
                alTexto = varALTicketOriginal
              End If
            End If
            With varDispositivoWindows
              If .Open() Then
                .Print(TextoImpresora(NumCopia))
                .Close()
                Return True
              End If
            End With

          Catch ex As Exception
            MsgBox(ex.Message)
          End Try

        Case "O"
          If DispositivosOPOS.blnDeshabilitarOPOS Then
          Else
            Try
              Select Case dttTPVPeriferico.Rows(0)("TipoPeriferico").ToUpper
                Case "I"

                  ' A printer not opened at the start (a kitchen printer, named by the items'
                  ' configuration) is opened here; one already open is left as it is.
                  DispositivosOPOS.InicializaDispositivoOPOS(dttTPVPeriferico)
                  '## Recorremos los periféricos buscando el NombreWin
                  For intOpos = 0 To DispositivosOPOS.Printers.Count - 1
                    If DispositivosOPOS.Printers(intOpos).NamePrinter.ToUpper = dttTPVPeriferico.Rows(0)("NombreWin").ToUpper Then
                      Exit For
                    End If
                  Next
                  ' When no OPOS printer name matches NombreWin, intOpos ends at Count and this
                  ' indexing throws, which lands in the OPOS error box below.
                  If DispositivosOPOS.Printers(intOpos).NamePrinter.ToUpper = "DALBEBEX POSPRINTER" Then
                    ' DALBEBEX printers get the ticket as a bitmap, rendered before the device is
                    ' claimed. Other printers get the printer text.
                    varImprimirPantalla = BmpImpresoraDALBEBEX()
                  Else
                    '## Imprimimos
                    varStringImpresora = TextoImpresora(NumCopia)
                  End If
                  ' Claim waits up to 50 milliseconds for exclusive access, and the device is
                  ' enabled before any output.
                  DispositivosOPOS.Printers(intOpos).Printer.Claim(50)
                  DispositivosOPOS.Printers(intOpos).Printer.DeviceEnabled = True

                  Try
                    If DispositivosOPOS.Printers(intOpos).NamePrinter.ToUpper = "DALBEBEX POSPRINTER" Then

                      ' Label mode sends four DirectIO commands and receipt mode three, always
                      ' before the bitmap is printed.
                      If Etiquetas Then

                        DispositivosOPOS.Printers(intOpos).Printer.DirectIO(115, 0, DBNull.Value)
                        DispositivosOPOS.Printers(intOpos).Printer.DirectIO(155, 1, DBNull.Value)
                        DispositivosOPOS.Printers(intOpos).Printer.DirectIO(125, 80, DBNull.Value)
                        DispositivosOPOS.Printers(intOpos).Printer.DirectIO(165, 1, DBNull.Value)
                      Else
                        DispositivosOPOS.Printers(intOpos).Printer.DirectIO(115, 1, DBNull.Value)
                        DispositivosOPOS.Printers(intOpos).Printer.DirectIO(155, 0, DBNull.Value)
                        DispositivosOPOS.Printers(intOpos).Printer.DirectIO(165, 0, DBNull.Value)
                      End If


                      ' The bitmap is printed only when rendering returned True; otherwise the
                      ' claimed printer receives nothing.
                      If varImprimirPantalla Then
                        DispositivosOPOS.Printers(intOpos).Printer.PrintBitmap(Microsoft.PointOfService.PrinterStation.Receipt, Application.StartupPath & "\TicketTPV.bmp", 0, 0)
                      End If
                    Else
                      DispositivosOPOS.Printers(intOpos).Printer.PrintNormal(Microsoft.PointOfService.PrinterStation.Receipt, varStringImpresora.ToString)
                    End If
                  Catch ex As Exception
                    Aplicacion.GuardarError(Aplicacion.CadenaTraducida("Generico", "msg_ErrorImprimiendo", False), ex.Message)
                    Return False
                  End Try

                Case "C"
                  DispositivosOPOS.Cajon.Claim(50)
                  DispositivosOPOS.Cajon.DeviceEnabled = True
                  DispositivosOPOS.Cajon.OpenDrawer()

                ' The OPOS display shows the printer text, not TextoPantalla.
                Case "V"
                  DispositivosOPOS.Visor.ClearText()
                  DispositivosOPOS.Visor.DisplayText(TextoImpresora(NumCopia))

                ' B and S types are accepted and report True without any output.
                Case "B"


                Case "S"

              End Select
              Return True
            Catch ex As Exception
              XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ImprimirOPOS", False) & " " & ex.Message, Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Try
          End If
        Case "X"
          ' Only a Mettler Toledo scale is handled on port X; any other name leaves the function
          ' returning False.
          If dttTPVPeriferico.Rows(0)("NombreWin").ToUpper = "METTLERTOLEDO" Then


            Select Case dttTPVPeriferico.Rows(0)("TipoPeriferico").ToUpper
              Case "I"
                Dim varTicketBalanzaMettler As New ArrayList
                Dim varLogo As Boolean

                ' The scale gets a list of lines rather than one string, and the logo flag comes
                ' back ByRef from TicketBalanzaMettler.
                varTicketBalanzaMettler = TicketBalanzaMettler(NumCopia, varLogo)
                BalanzaMettlerToledo.Imprimir(varTicketBalanzaMettler, varLogo)
              Case "C"
                BalanzaMettlerToledo.AbrirCajon()
            End Select
            Return True

          End If

        Case "I"

          If dttTPVPeriferico.Rows(0)("NombreWin") IsNot DBNull.Value Then
            '# Debemos de poder imprimir en cualquier impresora
            Select Case dttTPVPeriferico.Rows(0)("TipoPeriferico").ToUpper
              Case "I"
                ' IP devices receive the raw lines with their macros; this class applies no
                ' control-code or charset conversion for them.
                DispositivosIP.Imprimir(alTexto, dttTPVPeriferico.Rows(0)("NombreWin"))
              Case "C"
                DispositivosIP.AbrirCajon(dttTPVPeriferico.Rows(0)("NombreWin"))
            End Select
            Return True
          End If

        Case Else

      End Select
    Catch ex As Exception
      MsgBox("Error imprimiendo  " + ex.Message)
    End Try


  End Function

  ' # Funcion que se encarga de ordenar el ticket de forma que la impresión sea la correcta.
  Private Sub TrocearImpresion(ByRef alTicketOriginal As System.Collections.ArrayList)

    ' Splits the ticket into pieces of at most intNumeroDeLineasXTicket lines, writing into
    ' alTicketOriginal and only reading alTexto. Blank lines are dropped and not counted. After
    ' the line with counter N - 6 (the 25th counted line for N = 30), it appends six (#LF), then
    ' (#FCUT) and (#Fin). It then adds (#CHARTABLE) and as many (#LF) as the ticket started with,
    ' so the next piece begins like the first.
    Dim intCuentaAvances As Integer = 0
    Dim blnEncuentraCharTable As Boolean = False
    Dim intContador As Integer = 0
    Dim blnTextoTicket As Boolean = False
    Dim strLinea As String
    Dim intInicioCorte As Integer

    For Each strLinea In alTexto

      ' Counts (#LF) lines seen before the first other line. A (#CHARTABLE) line turns counting
      ' back on and adds to the same total, while any other content stops it. A line must equal
      ' the macro exactly to count.
      If strLinea = "(#LF)" AndAlso blnEncuentraCharTable = False Then
        intCuentaAvances = intCuentaAvances + 1
      ElseIf strLinea = "(#CHARTABLE)" Then
        blnEncuentraCharTable = False
      Else
        blnEncuentraCharTable = True
      End If

      If Trim(strLinea) <> "" Then
        alTicketOriginal.Add(strLinea)


        ' A piece has text once it holds a line other than (#LF), (#FCUT) or (#Fin); cuts are made
        ' only for pieces with text.
        If blnTextoTicket = False AndAlso strLinea <> "(#LF)" AndAlso _
          strLinea <> "(#FCUT)" AndAlso strLinea <> "(#Fin)" Then
          blnTextoTicket = True

        End If

      Else
        ' Cancels the increment at the end of the loop, so a blank line is neither counted nor
        ' copied.
        intContador = intContador - 1
      End If


      If intContador = CynoRex.TPV.Net.Parametros.Impresion.Ticket.intNumeroDeLineasXTicket - 6 Then
        If blnTextoTicket Then
          alTicketOriginal.Add("(#LF)")
          alTicketOriginal.Add("(#LF)")
          alTicketOriginal.Add("(#LF)")
          alTicketOriginal.Add("(#LF)")
          alTicketOriginal.Add("(#LF)")
          alTicketOriginal.Add("(#LF)")
          alTicketOriginal.Add("(#FCUT)")
          alTicketOriginal.Add("(#Fin)")
          ' Remembers where the next piece's header starts, so a header that ends up with no text
          ' after it can be removed.
          intInicioCorte = alTicketOriginal.Count
          blnTextoTicket = False
          alTicketOriginal.Add("(#CHARTABLE)")
          ' The loop leaves intContador equal to intCuentaAvances, so the header feeds count
          ' toward the new piece's length.
          For intContador = 0 To intCuentaAvances - 1
            alTicketOriginal.Add("(#LF)")
          Next intContador

        End If
      End If
      intContador = intContador + 1
    Next
    ' With no text after the last cut, its header and everything after it are removed. If no cut
    ' happened and the ticket held only feed and cut macros, intInicioCorte is still 0 and the
    ' whole list is emptied.
    If blnTextoTicket = False Then
      alTicketOriginal.RemoveRange(intInicioCorte, alTicketOriginal.Count - intInicioCorte)
    End If

  End Sub

  ''' <summary>
  ''' Builds the Mettler Toledo ticket with one list entry per kept line. Application-macro and
  ''' empty lines are dropped. (#LF) becomes #LFF; copy, charset-table and cut macros are removed;
  ''' font macros become the same four-character tokens as in the bitmap path. A line starting with
  ''' the logo macro loses (#LOGO) and sets bLogo. Barcode markers are stripped and their digits
  ''' stay as text. The charset table then maps each line. Returns Nothing after a reported error.
  ''' </summary>
  Private Function TicketBalanzaMettler(ByVal NumCopia As Integer, ByRef bLogo As Boolean) As ArrayList
    Dim strSql As String
    Dim selLinea As String
    Dim varPAplicacion As String
    Dim varBCodigoAplicacion As Boolean = False
    Dim dttAux As DataTable
    Dim intIndice, varK As Integer
    Dim varALTexto As New ArrayList
    bLogo = False


    Try
      For Each selLinea In alTexto
        varBCodigoAplicacion = False
        For Each varPAplicacion In alCodigosAplicacion
          If selLinea.IndexOf(varPAplicacion) > -1 Then
            varBCodigoAplicacion = True
            ' The first matching application macro is enough to drop the line.
            Exit For
          End If
        Next

        Try
          If varBCodigoAplicacion = False And selLinea.Length > 0 Then
            selLinea = Replace(selLinea, "(#LF)", "#LFF")
            selLinea = Replace(selLinea, "(#COPIA)", "")
            selLinea = Replace(selLinea, "(#CHARTABLE)", "")
            selLinea = Replace(selLinea, "(#FCUT)", "")
            selLinea = Replace(selLinea, "(#DOBLE)(#BOLD)", "#DBD")
            selLinea = Replace(selLinea, "(#BOLD)(#DOBLE)", "#DBD")
            selLinea = Replace(selLinea, "(#DOBLE_F)(#BOLD_F)", "#DBF")
            selLinea = Replace(selLinea, "(#BOLD_F)(#DOBLE_F)", "#DBF")
            selLinea = Replace(selLinea, "(#COMPRES)(#BOLD)", "#PBD")
            selLinea = Replace(selLinea, "(#BOLD)(#COMPRES)", "#PBD")
            selLinea = Replace(selLinea, "(#COMPRES_F)(#BOLD_F)", "#PBF")
            selLinea = Replace(selLinea, "(#BOLD_F)(#COMPRES_F)", "#PBF")
            selLinea = Replace(selLinea, "(#DOBLE)", "#DLB")
            selLinea = Replace(selLinea, "(#DOBLE_F)", "#FDL")
            selLinea = Replace(selLinea, "(#BOLD)", "#BLD")
            selLinea = Replace(selLinea, "(#BOLD_F)", "#BLF")
            selLinea = Replace(selLinea, "(#COMPRES)", "#COM")
            selLinea = Replace(selLinea, "(#COMPRES_F)", "#COF")
            If selLinea IsNot Nothing AndAlso selLinea.StartsWith("(#LOGO") Then
              selLinea = Replace(selLinea, "(#LOGO)", "")
              bLogo = True
            End If

            If selLinea IsNot Nothing AndAlso selLinea.Contains("(#CB") Then
              selLinea = Replace(selLinea, "(#CBW)", "")
              selLinea = Replace(selLinea, "(#CBH)", "")
              selLinea = Replace(selLinea, "(#CBPOS)", "")
              selLinea = Replace(selLinea, "(#NULO)", "")
              selLinea = Replace(selLinea, "(#CB)", "")
            End If

            If Not selLinea Is Nothing Then varALTexto.Add(selLinea)
          End If
        Catch ex As Exception
          MsgBox(ex.Message)
        End Try
      Next

      strSql = "SELECT * FROM TPVPerifericosCharset WHERE IdCharSet={0} "
      strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCharset"))
      dttAux = ExecuteSQL2DT(strSql, False, True)
      ' Charset mapping runs on each line separately, so a sequence split across two entries is
      ' not matched.
      For varK = 0 To varALTexto.Count - 1
        For intIndice = 0 To dttAux.Rows.Count - 1

          If dttAux.Rows(intIndice)("SecuenciaSalida") IsNot DBNull.Value Then
            varALTexto(varK) = Replace(varALTexto(varK), dttAux.Rows(intIndice)("SecuenciaEntrada"), Hex2Chr(dttAux.Rows(intIndice)("SecuenciaSalida")), , , CompareMethod.Binary)
          Else
            varALTexto(varK) = Replace(varALTexto(varK), dttAux.Rows(intIndice)("SecuenciaEntrada"), "", , , CompareMethod.Binary)
          End If


        Next intIndice
      Next varK
      Return varALTexto
    Catch ex As Exception
      MsgBox(ex.Message)
      Return Nothing
    End Try


  End Function

  ''' <summary>
  ''' Produces a plain-text ticket. Every formatting, logo, charset-table and barcode macro is
  ''' removed outright, leaving barcode digits as text. Control codes turn (#LF) into CR LF and drop
  ''' the rest, and charset input sequences are removed rather than mapped. Writes the shared
  ''' strTextoImpresora buffer and returns it, or "" after a reported error.
  ''' </summary>
  Private Function ObtenerTextoTicketPlano() As String
    Dim strSql As String
    Dim objValorActualCampoPeriferico As String
    Dim varPAplicacion As String
    Dim varBCodigoAplicacion As Boolean = False
    Dim dttAux As DataTable
    Dim intIndice As Integer
    Dim intLineas As Integer = 0
    Dim bRemoveDefaultCharset As Boolean = False
    Dim bHuboCodeBar As Boolean = False
    Dim strTextoCodeBar As String = ""

    Try
      strTextoImpresora = ""
      For Each objValorActualCampoPeriferico In alTexto
        intLineas = intLineas + 1 ' Lineas de impresión
        varBCodigoAplicacion = False
        For Each varPAplicacion In alCodigosAplicacion
          If objValorActualCampoPeriferico.IndexOf(varPAplicacion) > -1 Then
            varBCodigoAplicacion = True
          End If
        Next
        Try
          If varBCodigoAplicacion = False And objValorActualCampoPeriferico.Length > 0 Then

            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#REC)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#REF)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#DOBLE)(#BOLD)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#BOLD)(#DOBLE)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#DOBLE_F)(#BOLD_F)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#BOLD_F)(#DOBLE_F)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#COMPRES)(#BOLD)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#BOLD)(#COMPRES)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#COMPRES_F)(#BOLD_F)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#BOLD_F)(#COMPRES_F)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#DOBLE)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#DOBLE_F)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#BOLD)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#BOLD_F)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#COMPRES)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#COMPRES_F)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#LOGO)", "")
            objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#CHARTABLE)", "")
            If objValorActualCampoPeriferico IsNot Nothing AndAlso objValorActualCampoPeriferico.Contains("(#CB") Then
              bHuboCodeBar = True
              objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#CBW)", "")
              objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#CBH)", "")
              objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#CBPOS)", "")
              objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#NULO)", "")
              objValorActualCampoPeriferico = Replace(objValorActualCampoPeriferico, "(#CB)", "")

            End If

            strTextoImpresora = strTextoImpresora & objValorActualCampoPeriferico
          End If
        Catch ex As Exception
          MsgBox("Error interpretando texto en ObtenerTextoTicketPlano linea-> " & objValorActualCampoPeriferico & " error: " & ex.Message)
        End Try
      Next

      strSql = "SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl={0} AND ControlAplicacion=0"
      strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCodigoDeControl"))
      dttAux = ExecuteSQL2DT(strSql, False, True)
      ' #Si el periferico tiene Codigos de Control los recorremos
      For intIndice = 0 To dttAux.Rows.Count - 1
        ' Here the (#LF) match is case-sensitive, unlike the case-insensitive match in
        ' BmpImpresoraDALBEBEX.
        If dttAux.Rows(intIndice)("Macro").ToString = "(#LF)" Then
          strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("Macro"), vbCrLf, , , CompareMethod.Binary)
        Else
          strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("Macro"), "", , , CompareMethod.Binary)
        End If
      Next
      strSql = "SELECT * FROM TPVPerifericosCharset WHERE IdCharSet={0} "
      strSql = String.Format(strSql, dttTPVPeriferico.Rows(0)("IdCharset"))
      dttAux = ExecuteSQL2DT(strSql, False, True)
      '# Si el periferico tiene Charsets Planificados los recorremos
      For intIndice = 0 To dttAux.Rows.Count - 1
        ' Every charset input sequence is deleted, so characters that the printer tables would
        ' remap are absent from the plain text.
        strTextoImpresora = Replace(strTextoImpresora, dttAux.Rows(intIndice)("SecuenciaEntrada"), "", , , CompareMethod.Binary)
      Next intIndice
    Catch ex As Exception
      MsgBox(ex.Message)
      strTextoImpresora = ""
    End Try
    Return strTextoImpresora

  End Function

End Class
