' Drives OPOS point-of-service devices through PosExplorer. Initialization finds a device by
' service object name, then opens, claims and enables it according to a one-letter type code. The
' result is kept in shared fields that the release routine later tears down. The file also renders
' ticket text into a 24-bit bitmap file, drawn one character at a time, and prints a fiscal
' receipt from a DataSet. The device collection is enumerated once and cached, and printers
' already handled are tracked in both a semicolon list and the Printers list. ImprimirTicket does
' nothing until a fiscal printer has been initialized.
Imports System
Imports System.IO
Imports Microsoft.PointOfService
Imports CynoRex.Win.Helpers

Public Class DispositivosOPOS
    ''' <summary>
    ''' The property belongs to each instance, but it is backed by the shared field
    ''' blnDeshabilitarOPOS, so every instance reads and writes the same value.
    ''' </summary>
    Public Property DeshabilitarOPOS As Boolean
        Get
            Return blnDeshabilitarOPOS
        End Get
        Set(value As Boolean)
            blnDeshabilitarOPOS = value
        End Set
    End Property
    ''' <summary>
    ''' Holds boxed ImpresorasOPOS values, one per POS printer opened by InicializaDispositivoOPOS.
    ''' Entries are read back through late binding on Object.
    ''' </summary>
    Public Shared Printers As New ArrayList
    ''' <summary>
    ''' Pairs an opened printer with its upper-cased service object name, which the duplicate check
    ''' in InicializaDispositivoOPOS compares against.
    ''' </summary>
    Public Structure ImpresorasOPOS
        Public Printer As PosPrinter
        Public NamePrinter As String
    End Structure
    Public Structure ImpresoraFiscalOPOS
        Public Printer As FiscalPrinter
        Public NamePrinter As String
    End Structure

    ''' <summary>
    ''' Releases the exclusive claim before closing each device. The line display is cleared first
    ''' so the text does not stay on screen.
    ''' </summary>
    Public Shared Sub LiberaDispositivoOPOS()
        If Not Cajon Is Nothing Then
            Cajon.Release()
            Cajon.Close()
        End If
        If Not Visor Is Nothing Then
            Visor.ClearText()
            Visor.Release()
            Visor.Close()
        End If
        If Not Balanza Is Nothing Then
            ' The scale is opened but never claimed during initialization, so Release is only
            ' called when a claim exists.
            If Balanza.Claimed Then Balanza.Release()
            Balanza.Close()
        End If

        ' ImpresoraFiscal is a structure and cannot be Nothing, so the test is on its Printer
        ' field.
        If Not ImpresoraFiscal.Printer Is Nothing Then
            ImpresoraFiscal.Printer.Release()
            ImpresoraFiscal.Printer.Close()
        End If

        If Not Printers Is Nothing Then
            For i As Integer = 0 To Printers.Count - 1
                ' Casting to Object makes .Printer resolve at run time against the boxed
                ' ImpresorasOPOS in the list.
                CType(Printers.Item(i), Object).Printer.Release()
                CType(Printers.Item(i), Object).Printer.Close()
            Next
        End If
    End Sub
    ''' <summary>
    ''' A semicolon-terminated list of upper-cased printer names already processed, for example
    ''' "TM88;LABEL;". The early exit in InicializaDispositivoOPOS searches this list.
    ''' </summary>
    Public Shared sNombresDispositivosCargados As String = ""
    ''' <summary>
    ''' Filled on the first call only. Later calls reuse the same collection, so devices attached
    ''' afterwards are not listed.
    ''' </summary>
    Public Shared oDispositivos As DeviceCollection
    Public Shared ImpresoraFiscal As ImpresoraFiscalOPOS
    Public Shared Cajon As CashDrawer
    Public Shared Visor As LineDisplay
    Public Shared Balanza As Scale
    Public Shared blnDeshabilitarOPOS As Boolean
    Public Shared Sub InicializaDispositivoOPOS(ByVal sNombreWin As String, ByVal sTipoPeriferico As String)
        Dim oPosExplorer As New PosExplorer
        Dim oImpresora As ImpresorasOPOS
        Dim blnInsertada As Boolean

        ' A printer name found in the ';'-separated list is skipped without touching the device.
        ' The match is on whole names between separators.
        If InStr(";" & sNombresDispositivosCargados, ";" & sNombreWin.ToUpper & ";") > 0 And sTipoPeriferico.ToUpper = "I" Then
            Exit Sub
        End If
        If oDispositivos Is Nothing Then
            oDispositivos = oPosExplorer.GetDevices()
        End If

        ' Errors for every type except "F" are shown in a message, and the device stays unset.
        Try
            For iDisp As Integer = 0 To oDispositivos.Count - 1
                If sNombreWin.ToUpper = oDispositivos.Item(iDisp).ServiceObjectName.ToUpper Then
                    Select Case sTipoPeriferico.ToUpper
                        Case "I"
                            blnInsertada = False
                            ' A second guard against opening the same POS printer twice, this time
                            ' checking the Printers list itself.
                            For j As Integer = 0 To Printers.Count - 1
                                If sNombreWin.ToUpper = CType(Printers.Item(j), Object).NamePrinter.ToUpper Then
                                    blnInsertada = True
                                    Exit For
                                End If
                            Next
                            If blnInsertada = False Then
                                oImpresora = New ImpresorasOPOS
                                ' CreateInstance returns a generic device object. Storing it in a
                                ' PosPrinter field relies on an implicit conversion at run time.
                                oImpresora.Printer = oPosExplorer.CreateInstance(oDispositivos.Item(iDisp))
                                oImpresora.Printer.Open()
                                Try
                                    ' Waits up to 50 milliseconds for exclusive access. On failure
                                    ' the device is closed so it is not left open, and the
                                    ' rethrown error reaches the outer message.
                                    oImpresora.Printer.Claim(50)
                                Catch
                                    oImpresora.Printer.Close()
                                    Throw
                                End Try
                                oImpresora.Printer.DeviceEnabled = True
                                oImpresora.NamePrinter = sNombreWin.ToUpper
                                Printers.Add(oImpresora)
                            End If
                            ' The name is recorded even when the printer was already in Printers,
                            ' so later calls for it stop at the early check.
                            sNombresDispositivosCargados = sNombresDispositivosCargados & sNombreWin.ToUpper & ";"
                            Exit Sub
                        Case "C"
                            Cajon = oPosExplorer.CreateInstance(oDispositivos.Item(iDisp))
                            Cajon.Open()
                            Cajon.Claim(50)
                            Cajon.DeviceEnabled = True
                            Exit Sub
                        Case "V"
                            Visor = oPosExplorer.CreateInstance(oDispositivos.Item(iDisp))
                            Visor.Open()
                            Visor.Claim(50)
                            Visor.DeviceEnabled = True
                            Exit Sub
                        Case "B"
                            ' Only opened, not claimed or enabled. LiberaDispositivoOPOS accounts
                            ' for this with its Claimed check.
                            Balanza = oPosExplorer.CreateInstance(oDispositivos.Item(iDisp))
                            Balanza.Open()
                            Exit Sub
                        Case "S"
                        Case "F"
                            ' Fiscal printer errors get their own message prefix. The outer
                            ' handler does not see them.
                            Try
                                ImpresoraFiscal = New ImpresoraFiscalOPOS
                                ImpresoraFiscal.Printer = oPosExplorer.CreateInstance(oDispositivos.Item(iDisp))
                                ImpresoraFiscal.Printer.Open()
                                ImpresoraFiscal.Printer.Claim(50)
                                ImpresoraFiscal.Printer.DeviceEnabled = True
                                ImpresoraFiscal.NamePrinter = sNombreWin.ToUpper
                                Exit Sub
                            Catch ex As Exception
                                MsgBox("ERROR Instanciando impresora fiscal: " & ex.Message)
                                Exit Sub
                            End Try

                    End Select
                End If
            Next
        Catch ex As Exception
            MsgBox("ERROR Instanciando dispositivo: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sizes the bitmap from the line count: height is font height times lines plus 5, and width is
    ''' fixed at 432. The ticket is saved as TicketTPV.bmp in the startup folder, overwriting any
    ''' earlier file. Returns True once the file is saved. Any other failure shows a message and
    ''' returns False.
    ''' </summary>
    Public Shared Function BmpImpresoraDALBEBEX(ByVal strTextoImpresora As String) As Boolean
        Dim blnLogoImpresion As Boolean = False
        Dim intDalbebex As Integer = 0
        Dim blnResultado As Boolean
        Try
            Dim fntImpresora As New Font("Lucida Console", 16)
            Dim fntImpresoraB As New Font("Lucida Console", 16, FontStyle.Bold)
            Dim fntImpresora20 As New Font("Lucida Console", 20)
            Dim fntImpresora20B As New Font("Lucida Console", 20, FontStyle.Bold)
            Dim fntPeque As New Font("Lucida Console", 14)
            Dim fntPequeB As New Font("Lucida Console", 14, FontStyle.Bold)

            Dim clrLetraImp As Color = Color.Black
            Dim clrFondoImp As Color = Color.White
            Dim bmpTicket As Bitmap
            Dim intAlturaImagen As Integer
            Dim intAnchuraImagen As Integer
            Dim strFuente As String


            Dim srCuentaLineas As New StringReader(strTextoImpresora)
            ' Counts lines with Peek so the last line is included even without a trailing newline.
            ' Empty text gives 0 lines and a 5-pixel-high image.
            Do While srCuentaLineas.Peek > -1
                srCuentaLineas.ReadLine()
                intDalbebex = intDalbebex + 1
            Loop
            srCuentaLineas.Close()
            intAlturaImagen = fntImpresora.Height() * intDalbebex + 5
            intAnchuraImagen = 432
            strFuente = "TicketTPV"
            Dim imgLogoTicket As Image = Nothing
            If File.Exists(Application.StartupPath & "\LogoTicket.bmp") Then
                ' The logo is loaded only when blnLogoImpresion is True. Its pixel height is
                ' scaled by 72/96, so a 192-pixel logo adds 144 to the image height.
                If blnLogoImpresion = True Then
                    imgLogoTicket = Image.FromFile(Application.StartupPath & "\LogoTicket.bmp")
                    intAlturaImagen = intAlturaImagen + imgLogoTicket.Height * 72 / 96
                End If
            End If

            bmpTicket = New Bitmap(intAnchuraImagen, intAlturaImagen, Imaging.PixelFormat.Format24bppRgb)
            Dim grafImg As Graphics = Graphics.FromImage(bmpTicket)
            Dim pntLetraImp As New PointF(5, 5)
            Dim brochaLetraImp As New SolidBrush(clrLetraImp)
            Dim brochaFondoImp As New SolidBrush(clrFondoImp)

            '' dibujar en rectanguloimagen 
            grafImg.FillRectangle(brochaFondoImp, 0, 0, intAnchuraImagen, intAlturaImagen)


            If imgLogoTicket Is Nothing = False Then
                ' Centres the logo inside the margins by working in points and converting back to
                ' pixels with DpiY. A non-positive result falls back to x = 5.
                Dim posAnchoLogoticket As Integer = (((intAnchuraImagen - 10) / 2) - (imgLogoTicket.Width * 72 / grafImg.DpiY) / 2) * grafImg.DpiY / 72
                grafImg.DrawImage(imgLogoTicket, IIf(posAnchoLogoticket > 0, posAnchoLogoticket, 5), 5)
                ' Moves the first text line below the logo: the logo height in points, less 75.
                pntLetraImp.Y = pntLetraImp.Y + (imgLogoTicket.Height * 72 / grafImg.DpiX - 75)
            End If
            Dim ReprImp As String = ""
            Dim srLineasTicket As New StringReader(strTextoImpresora)
            Dim intLetrasLinea As Integer
            Dim margenizqdo As Single = pntLetraImp.X
            Do While srLineasTicket.Peek > -1
                Dim strLinea As String
                strLinea = srLineasTicket.ReadLine
                Dim blnsubrayado As Boolean = False
                Try
                    Dim fntLinea As Font = fntImpresora
                    ' Draws each character separately and advances X by font Size minus 3, which
                    ' is 13 for the 16-point font. This gives a fixed pitch whatever each glyph's
                    ' real width. For example, a 30-character line runs from 5 to 395, inside the
                    ' 432 width.
                    For intLetrasLinea = 0 To strLinea.Length - 1
                        If intLetrasLinea < strLinea.Length Then
                            grafImg.DrawString(strLinea.Substring(intLetrasLinea, 1), fntLinea, brochaLetraImp, pntLetraImp)
                            pntLetraImp.X = pntLetraImp.X + fntLinea.Size - 3
                        End If
                    Next
                    ' Moves to the next line by the font height and returns X to the left margin.
                    pntLetraImp.Y = pntLetraImp.Y + fntLinea.Height()
                    pntLetraImp.X = margenizqdo
                Catch ex As Exception
                    MsgBox("BmpImpresoraDALBEBEX: " & ex.Message)
                Finally

                End Try


            Loop
            srLineasTicket.Close()
            ' Saved before the Graphics and Bitmap are disposed, since the bitmap must still be
            ' valid to write.
            bmpTicket.Save(Application.StartupPath & "\" & strFuente & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
            grafImg.Dispose()
            bmpTicket.Dispose()
            If imgLogoTicket IsNot Nothing Then imgLogoTicket.Dispose()
            brochaLetraImp.Dispose()
            brochaFondoImp.Dispose()
            fntImpresora.Dispose()
            fntImpresoraB.Dispose()
            fntImpresora20.Dispose()
            fntImpresora20B.Dispose()
            fntPeque.Dispose()
            fntPequeB.Dispose()

            blnResultado = True
        Catch ex As Exception
            MsgBox(ex.Message)
            blnResultado = False
        Finally

        End Try
        Return blnResultado
    End Function

    ''' <summary>
    ''' Expects a DataSet with these tables: Lineas (CantidadFacturada, Descripcion, PrecioVenta,
    ''' PorDescuento), General (ImporteTotalVenta in row 0) and ImportesDePago (ImporteDivisaOrigen,
    ''' DocumentoDePago). If an exception occurs at any step, a message is shown and
    ''' EndFiscalReceipt is not reached.
    ''' </summary>
    Public Shared Sub ImprimirTicket(ds As DataSet)
        If ImpresoraFiscal.Printer Is Nothing Then Exit Sub
        Dim intFila As Integer
        Dim dt As DataTable
        Try
            ImpresoraFiscal.Printer.BeginFiscalReceipt(True)
            dt = ds.Tables("Lineas")
            ' With 3 quantity decimal places the scale is 1000. A quantity of 2.5 then becomes
            ' 2500, and -1 becomes -1000.
            Dim decEscala As Decimal = CDec(10 ^ ImpresoraFiscal.Printer.QuantityDecimalPlaces)
            For intFila = 0 To dt.Rows.Count - 1
                ' The quantity is scaled by the device's quantity decimal places before CInt.
                Dim iCantidad As Integer = CInt(CDec(dt.Rows(intFila).Item("CantidadFacturada")) * decEscala)
                If dt.Rows(intFila).Item("CantidadFacturada") < 0 Then
                    ' A negative quantity prints as a void of that line.
                    ImpresoraFiscal.Printer.PrintRecItemVoid(CStr(dt.Rows(intFila).Item("Descripcion")), CDec(dt.Rows(intFila).Item("PrecioVenta")), iCantidad, 2, 0D, 0)
                    ' A line discount on a voided line is voided as a percentage adjustment,
                    ' straight after the item void.
                    If dt.Rows(intFila).Item("PorDescuento") > 0 Then
                        ImpresoraFiscal.Printer.PrintRecItemAdjustmentVoid(FiscalAdjustment.PercentageDiscount, Aplicacion.CadenaTraducida("Generico", "Dto"), CDec(dt.Rows(intFila).Item("PorDescuento")), 0)
                    End If
                Else
                    ImpresoraFiscal.Printer.PrintRecItem(CStr(dt.Rows(intFila).Item("Descripcion")), CDec(dt.Rows(intFila).Item("PrecioVenta")), iCantidad, 0, 0D, "")
                    If dt.Rows(intFila).Item("PorDescuento") > 0 Then
                        ImpresoraFiscal.Printer.PrintRecItemAdjustment(FiscalAdjustment.PercentageDiscount, Aplicacion.CadenaTraducida("Generico", "Dto"), CDec(dt.Rows(intFila).Item("PorDescuento")), 0)
                    End If
                End If
            Next
            dt = Nothing
            ' The subtotal is taken from the General table, not summed from the lines.
            ImpresoraFiscal.Printer.PrintRecSubtotal(CDec(ds.Tables("General").Rows(0).Item("ImporteTotalVenta")))
            ' Issues one PrintRecTotal per payment row. Each call passes the same sale total, the
            ' row's amount and the row's payment description. If there are no payment rows, no
            ' totals are printed.
            For intFila = 0 To ds.Tables("ImportesDePago").Rows.Count - 1
                ImpresoraFiscal.Printer.PrintRecTotal(CDec(ds.Tables("General").Rows(0).Item("ImporteTotalVenta")), CDec(ds.Tables("ImportesDePago").Rows(intFila).Item("ImporteDivisaOrigen")), CStr(ds.Tables("ImportesDePago").Rows(intFila).Item("DocumentoDePago")))
            Next
            ' Closes the fiscal receipt, passing False for the header argument.
            ImpresoraFiscal.Printer.EndFiscalReceipt(False)

        Catch ex As Exception
            MsgBox("Error ImprimirTicketFiscal: " & ex.Message)
        End Try

    End Sub

End Class
